/*
 * Maps a GrowthChart row: a point for a patient and doctor, with an input type, comment, author
 * and timestamp. Both IDs sit beside their names.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("GrowthChart")]
    public class GrowthChartEntity
    {
        public int ID { get; set; }

        public DateTime? DateTime { get; set; }

        public int? PatID { get; set; }

        [StringLength(255)]
        public string PatName { get; set; }

        public int? DrID { get; set; }

        [StringLength(255)]
        public string DrName { get; set; }

        [StringLength(255)]
        public string InputType { get; set; }

        public string Comment { get; set; }

        /// <summary>
        /// LocationX and LocationY are nullable, so a row can exist without a position, and callers
        /// must check both before plotting.
        /// </summary>
        public int? LocationX { get; set; }

        public int? LocationY { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

    }
}
