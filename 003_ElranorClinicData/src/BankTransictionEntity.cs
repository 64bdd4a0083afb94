/*
 * Maps rows of A1_BankTransiction. Each row holds nullable amounts in Income, OutCome and Net, an
 * optional BankID, and several nullable ID and flag columns beside free text fields. Only ID must
 * have a value.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("A1_BankTransiction")]
    public class BankTransictionEntity
    {
        public int ID { get; set; }
        public int? BankID { get; set; }
        /// <summary>
        /// Stored as a date column, so any time part is dropped. Date below works the same way, and
        /// Time is a separate TimeSpan column.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? TransictionDate { get; set; }
        [StringLength(50)]
        public string Type { get; set; }
        public decimal? Income { get; set; }
        public decimal? OutCome { get; set; }
        public decimal? Net { get; set; }
        public string For { get; set; }
        public string TransictionID { get; set; }
        public string Details { get; set; }
        public string Note { get; set; }
        public string User { get; set; }
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }
        public TimeSpan? Time { get; set; }
        [StringLength(50)]
        public string SourceName { get; set; }
        public int? TakenID { get; set; }
        public bool? ExpensedEnb { get; set; }
        public int? ExpensedID { get; set; }
        public int? SourceID { get; set; }
        public int? SourceID2 { get; set; }
        public bool? IsEndedDailyAcount { get; set; }
    }
}
