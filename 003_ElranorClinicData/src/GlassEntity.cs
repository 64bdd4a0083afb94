/*
 * Maps a Glasses row tied to a patient by PatID. Each measurement (Sphere, Cylindre, Axis, VACC
 * and VACS) appears four times, once for each of the suffixes LN, RN, LF and RF, plus IPDN and
 * IPDF. Every measurement is a string of up to 255 characters, so the schema stores no numbers and
 * does no numeric validation; any parsing or range checks are left to whoever reads or writes
 * them. The doctor appears only as DrName text, beside a note, author and timestamp.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Glasses")]
    public class GlassEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string SphereLN { get; set; }

        [StringLength(255)]
        public string SphereRN { get; set; }

        [StringLength(255)]
        public string CylindreLN { get; set; }

        [StringLength(255)]
        public string CylindreRN { get; set; }

        [StringLength(255)]
        public string AxisLN { get; set; }

        [StringLength(255)]
        public string AxisRN { get; set; }

        [StringLength(255)]
        public string SphereLF { get; set; }

        [StringLength(255)]
        public string SphereRF { get; set; }

        [StringLength(255)]
        public string CylindreLF { get; set; }

        [StringLength(255)]
        public string CylindreRF { get; set; }

        [StringLength(255)]
        public string AxisLF { get; set; }

        [StringLength(255)]
        public string AxisRF { get; set; }
        
        [StringLength(255)]
        public string IPDN { get; set; }

        [StringLength(255)]
        public string IPDF { get; set; }

        /// <summary>
        /// Note has no length limit, so it maps to a max-length column.
        /// </summary>
        public string Note { get; set; }

        /// <summary>
        /// A full datetime, so the time of day is kept.
        /// </summary>
        public DateTime? DateTime { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        [StringLength(255)]
        public string DrName { get; set; }

        public int? PatID { get; set; }

        /// <summary>
        /// The VACC and VACS groups follow the same four-suffix pattern as the measurements above.
        /// </summary>
        [StringLength(255)]
        public string VACCLN { get; set; }

        [StringLength(255)]
        public string VACCRN { get; set; }

        [StringLength(255)]
        public string VACCLF { get; set; }

        [StringLength(255)]
        public string VACCRF { get; set; }

        [StringLength(255)]
        public string VACSLN { get; set; }

        [StringLength(255)]
        public string VACSRN { get; set; }

        [StringLength(255)]
        public string VACSLF { get; set; }

        [StringLength(255)]
        public string VACSRF { get; set; }

    }
}
