/*
 * Maps MedicineList rows keyed by ID, with a nullable price and uncapped name and code text.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace Elranor.Clinic.Data
{
    [Table("MedicineList")]
    public class MedicineEntity
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public decimal? Price { get; set; }
        public string Code { get; set; }
    }
}
