/*
 * Maps Qualification rows: an ID key and a name capped at 255 characters.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("Qualification")]
    public class QualificationEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string Name { get; set; }
    }
}
