/*
 * Maps VisitData rows for Entity Framework, keyed by ID. The composite index IX_VisitData_AppWait
 * orders CustID, Date, Time, DrID. A query must filter on CustID to seek it; a filter on Date
 * alone cannot use it.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("VisitData")]
    public class MedicalNoteEntity
    {
        public int ID { get; set; }
        public int? Number { get; set; }
        /// <summary>
        /// This is a date-only column, so a DateTime of 14:30 saved here reads back at midnight;
        /// Time holds the time of day.
        /// </summary>
        [Index("IX_VisitData_AppWait", 2)]
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }
        [Index("IX_VisitData_AppWait", 3)]
        public TimeSpan? Time { get; set; }
        public string UserName { get; set; }
        [Index("IX_VisitData_AppWait", 1)]
        public int? CustID { get; set; }
        public string CustName { get; set; }
        public string Note { get; set; }
        /// <summary>
        /// LastDateEdit has no date type override, so it keeps both the date and the time.
        /// </summary>
        public DateTime? LastDateEdit { get; set; }
        public string LastDateUserName { get; set; }
        public int? SpecializationID { get; set; }
        [Index("IX_VisitData_AppWait", 4)]
        public int? DrID { get; set; }
        public string DrName { get; set; }
    }
}
