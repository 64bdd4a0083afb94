/*
 * Maps Prescription rows keyed by ID. The composite index IX_Prescription_AppWait orders PatID,
 * Date, Time, User. User's 255-character cap is what lets it serve as an index key.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace Elranor.Clinic.Data
{
    [Table("Prescription")]
    public class PrescriptionEntity
    {
        public int ID { get; set; }

        /// <summary>
        /// Date is date-only; the time of day goes to Time.
        /// </summary>
        [Index("IX_Prescription_AppWait", 2)]
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        [Index("IX_Prescription_AppWait", 3)]
        public TimeSpan? Time { get; set; }

        [Index("IX_Prescription_AppWait", 1)]
        public int? PatID { get; set; }

        [StringLength(255)]
        public string PatName { get; set; }

        [Index("IX_Prescription_AppWait", 4)]
        [StringLength(255)]
        public string User { get; set; }

        public string PresNote { get; set; }

        [StringLength(255)]
        public string EditedUserName { get; set; }

        [StringLength(255)]
        public string BirthdayStr { get; set; }

        /// <summary>
        /// SetAsFavorite and Invoiced are nullable bits, so null is a third state beside true and
        /// false.
        /// </summary>
        public bool? SetAsFavorite { get; set; }

        public string FavoriteNote { get; set; }

        public bool? Invoiced { get; set; }
    }
}
