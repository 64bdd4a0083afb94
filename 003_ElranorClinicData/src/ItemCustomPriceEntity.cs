/*
 * Entity Framework maps each A1_Works_CustomPrice row to one instance. It gives an item, matched
 * by the text WorkCode, a custom code, a name and a price for a source of a given type.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_Works_CustomPrice")]
    public class ItemCustomPriceEntity
    {
        public int ID { get; set; }
        public string WorkCode { get; set; }
        public string SourceCode { get; set; }
        [StringLength(50)]
        public string SourceType { get; set; }
        public string CustomCode { get; set; }
        public string CustomName { get; set; }
        /// <summary>
        /// Nullable, so a row can exist with no price set.
        /// </summary>
        public decimal? Price { get; set; }



    }
}
