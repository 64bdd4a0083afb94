/*
 * Maps rows of A1_Expenses. The nullable Value holds the amount that SMSOwnerService sums by Date
 * and Time, alongside text columns and nullable VAT and ID columns.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("A1_Expenses")]
    public class ExpenseEntity
    {
        public int ID { get; set; }
        /// <summary>
        /// Only the calendar day is stored, so SMSOwnerService adds Date and Time to rebuild the
        /// moment, and a row with a NULL Time falls outside every range there. Each Index attribute
        /// names its own index, so Date, Time and Type are indexed separately, not as one
        /// composite.
        /// </summary>
        [Column(TypeName = "date"), Index("IX_A1_Expenses_Date")]
        public DateTime? Date { get; set; }
        [Index("IX_A1_Expenses_Time")]
        public TimeSpan? Time { get; set; }
        public string To { get; set; }
        public decimal? Value { get; set; }
        public string Details { get; set; }
        [StringLength(50), Index("IX_A1_Expenses_Type")]
        public string Type { get; set; }
        public string Conver { get; set; }
        public string Bank { get; set; }
        public string Group { get; set; }
        public string Clinic { get; set; }
        public string User { get; set; }
        public string Accounting { get; set; }
        public int? BankTranID { get; set; }
        public string PurchaseInvocesID { get; set; }
        public string SourceType { get; set; }
        public string SourceID { get; set; }
        public string InvoiceNum { get; set; }
        public bool? VATEnb { get; set; }
        public decimal? VATValue { get; set; }
        public decimal? VATBefore { get; set; }
        public decimal? VATPer { get; set; }
        [StringLength(255)]
        public string VATNumberTo { get; set; }
        public int? SalaryID { get; set; }
    }
}
