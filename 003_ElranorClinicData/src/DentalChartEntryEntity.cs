/*
 * Maps one row of the ThtEvents table for Entity Framework, with Id as the key by naming
 * convention. Four columns share the composite index IX_ThtEvents_AppWait in the order PatId,
 * Date, Time, User. A query that filters on PatId first, then on date and time, can seek this
 * index. A filter on Date alone cannot, because Date is not the leading column.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("ThtEvents")]
    public class DentalChartEntryEntity
    {
        public int Id { get; set; }

        /// <summary>
        /// Date is stored as a SQL date, so any time of day set here is lost; the time of day goes
        /// in Time.
        /// </summary>
        [Index("IX_ThtEvents_AppWait", 2)]
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        [Index("IX_ThtEvents_AppWait", 3)]
        public TimeSpan? Time { get; set; }

        /// <summary>
        /// The 255-character cap keeps User usable in the index, since SQL Server refuses
        /// nvarchar(max) as an index key column.
        /// </summary>
        [Index("IX_ThtEvents_AppWait", 4)]
        [StringLength(255)]
        public string User { get; set; }

        public string TthCode { get; set; }

        public string TthPro { get; set; }

        public string TthTreat { get; set; }

        [Index("IX_ThtEvents_AppWait", 1)]
        public int? PatId { get; set; }

        [StringLength(255)]
        public string PatName { get; set; }

        [StringLength(255)]
        public string URTthCode { get; set; }

        [StringLength(255)]
        public string ULTthCode { get; set; }

        [StringLength(255)]
        public string LRTthCode { get; set; }

        [StringLength(255)]
        public string LLTthCode { get; set; }

        [StringLength(255)]
        public string LastModfiyUser { get; set; }

        public DateTime? LastModifyDateTime { get; set; }

        public string TthMC { get; set; }

        public string TthMedicalDiagnosis { get; set; }
    }
}
