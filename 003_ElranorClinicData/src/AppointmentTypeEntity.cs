/*
 * Maps the AppType table; AppTypeID needs [Key] because it fits no EF key-naming convention.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppType")]
    public class AppointmentTypeEntity
    {
        [Key]
        public int AppTypeID { get; set; }

        public string AppTypeTxt { get; set; }

        public int? AppTypeColor { get; set; }

        [StringLength(50)]
        public string Type { get; set; }
    }
}
