/*
 * Maps one row of the Clinics table for Entity Framework: ID becomes the key by naming convention,
 * and Name, Parent and Code are each capped at 255 characters.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Clinics")]
    public class ClinicEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string Name { get; set; }

        [StringLength(255)]
        public string Parent { get; set; }

        public int? FromStore { get; set; }

        public int? ToStore { get; set; }

        [StringLength(255)]
        public string Code { get; set; }

    }
}
