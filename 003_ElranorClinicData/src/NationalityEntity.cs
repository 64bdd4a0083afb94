/*
 * Maps the National table; [Key] is needed because NatID matches neither the Id nor the
 * ClassNameId key convention.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace Elranor.Clinic.Data
{
    [Table("National")]
    public class NationalityEntity
    {
        [Key]
        public int NatID { get; set; }

        [StringLength(50)]
        public string NatName { get; set; }
    }
}
