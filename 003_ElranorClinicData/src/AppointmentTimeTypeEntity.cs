/*
 * Maps the AppWorkTimeType table. ID becomes the key by convention, and every other column,
 * including IsFreeTime, is nullable.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppWorkTimeType")]
    public class AppointmentTimeTypeEntity
    {
        public int ID { get; set; }

        [StringLength(50)]
        public string Name { get; set; }

        public int? AppTypeColor { get; set; }

        public bool? IsFreeTime { get; set; }
    }
}
