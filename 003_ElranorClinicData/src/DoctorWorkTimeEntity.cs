/*
 * Maps the AppWorkTime table: each row belongs to a resource, identified by both ResourceID and
 * ResourceName, and covers DateFrom to DateTo. The row has one string column per weekday. Those
 * day columns and Time are unbounded strings, and this class enforces no format on them.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppWorkTime")]
    public class DoctorWorkTimeEntity
    {
        public int ID { get; set; }

        /// <summary>
        /// The date column type stores no time of day, so a DateFrom to DateTo range is measured in
        /// whole days.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? DateFrom { get; set; }

        [Column(TypeName = "date")]
        public DateTime? DateTo { get; set; }

        public string Time { get; set; }

        public string Comment { get; set; }

        public bool? IsInterval { get; set; }

        [StringLength(50)]
        public string ResourceName { get; set; }

        public int? ResourceID { get; set; }

        public string Sat { get; set; }

        public string Sun { get; set; }

        public string Mon { get; set; }

        public string Tue { get; set; }

        public string Wed { get; set; }

        public string Thu { get; set; }

        public string Fri { get; set; }

        public bool? Disabled { get; set; }
    }
}
