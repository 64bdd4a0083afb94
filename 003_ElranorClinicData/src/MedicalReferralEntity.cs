/*
 * Maps MedicalReferral rows for Entity Framework, keyed by ID. Most short text columns are capped
 * at 255 characters. Those without StringLength, such as HistoryResult, Treatment, Diagnosis and
 * Note, become nvarchar(max). The composite index IX_MedicalReferral_AppWait spans PatID, Date,
 * Time, DrID. The Order values 1 to 4 set each column's position, not the declaration order, so
 * DrID comes last even though it is declared second.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace Elranor.Clinic.Data
{
    [Table("MedicalReferral")]
    public class MedicalReferralEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string TType { get; set; }

        [StringLength(255)]
        public string Cause { get; set; }

        /// <summary>
        /// PatID is the first key column of the composite index, so queries that omit PatID cannot
        /// seek on it.
        /// </summary>
        [Index("IX_MedicalReferral_AppWait", 1)]
        public int? PatID { get; set; }

        [StringLength(255)]
        public string Partner1Name { get; set; }

        [StringLength(255)]
        public string Partner1Nat { get; set; }

        [StringLength(255)]
        public string Partner1ID { get; set; }

        [StringLength(255)]
        public string Partner1Mobile { get; set; }

        [StringLength(255)]
        public string Partner2Name { get; set; }

        [StringLength(255)]
        public string Partner2Nat { get; set; }

        [StringLength(255)]
        public string Partner2ID { get; set; }

        [StringLength(255)]
        public string Partner2Mobile { get; set; }

        [Index("IX_MedicalReferral_AppWait", 4)]
        public int? DrID { get; set; }

        public string HistoryResult { get; set; }

        public string Treatment { get; set; }

        [StringLength(255)]
        public string ToSection { get; set; }

        [StringLength(255)]
        public string ToName { get; set; }

        public string Catagory { get; set; }

        public string Diagnosis { get; set; }

        public string ICD10 { get; set; }

        /// <summary>
        /// Date keeps no time of day; Time, the third index column, holds it.
        /// </summary>
        [Index("IX_MedicalReferral_AppWait", 2)]
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        [Index("IX_MedicalReferral_AppWait", 3)]
        public TimeSpan? Time { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        [StringLength(255)]
        public string ManagerDr { get; set; }

        public string PatName { get; set; }

        public string NoteType { get; set; }

        public string NoteCause { get; set; }

        public string Note { get; set; }

        public bool? IsInternal { get; set; }

        [StringLength(255)]
        public string InternalDrName { get; set; }
    }
}
