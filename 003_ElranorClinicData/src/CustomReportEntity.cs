/*
 * Maps a CustomReport row holding patient, user, doctor, date, time and free-text fields, with
 * four columns indexed together.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("CustomReport")]
    public class CustomReportEntity
    {
        public int ID { get; set; }

        public int? TypeID { get; set; }

        /// <summary>
        /// PatID, Date, Time and DrID make up the composite index IX_CustomReport_AppWait in
        /// positions 1 to 4, so queries that filter on PatID first gain the most from it;
        /// renumbering a position reorders the index.
        /// </summary>
        [Index("IX_CustomReport_AppWait", 1)]
        public int? PatID { get; set; }

        public string PatName { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        [Index("IX_CustomReport_AppWait", 2)]
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        [Index("IX_CustomReport_AppWait", 3)]
        public TimeSpan? Time { get; set; }

        [Index("IX_CustomReport_AppWait", 4)]
        public int? DrID { get; set; }

        [StringLength(255)]
        public string DrName { get; set; }

        public string Info { get; set; }

    }
}
