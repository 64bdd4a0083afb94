/*
 * Maps a CustomerHealthEvents row for a patient and a HealthStatuOther type. Both IDs are stored
 * beside 50-character names.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("CustomerHealthEvents")]
    public class SimpleMedicalNoteEntity
    {
        public int ID { get; set; }

        public int? PatID { get; set; }

        /// <summary>
        /// Names and User are capped at 50 characters, so longer values fail validation.
        /// </summary>
        [StringLength(50)]
        public string PatName { get; set; }

        public int? HealthStatuOtherID { get; set; }

        [StringLength(50)]
        public string HealthStatuOtherName { get; set; }

        public string Deatials { get; set; }

        public string Note { get; set; }

        /// <summary>
        /// The date drops the time of day, and Time stores it separately as a TimeSpan.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        public TimeSpan? Time { get; set; }

        [StringLength(50)]
        public string User { get; set; }
    }
}
