/*
 * Entity Framework maps each A1_Works_CustomSourceCode row to one instance, pairing an item's
 * integer WorkID with one code of up to 255 characters.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_Works_CustomSourceCode")]
    public class ItemCustomSourceCodeEntity
    {
        public int ID { get; set; }
        public int? WorkID { get; set; }
        [StringLength(255)]
        public string Code { get; set; }



    }
}
