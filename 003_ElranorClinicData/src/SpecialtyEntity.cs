/*
 * Maps Specialties rows: an ID key by convention and a name capped at 255 characters.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("Specialties")]
    public class SpecialtyEntity
    {
        public int ID { get; set; }
        [StringLength(255)]
        public string Name { get; set; }
    }
}
