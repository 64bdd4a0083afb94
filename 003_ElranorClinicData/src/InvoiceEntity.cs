/*
 * Entity Framework maps each A1_Invoces row to one instance: an invoice header with customer,
 * doctor, store, source, mail-pay, scheduling and insurance fields. Detail lines live in
 * InvoiceDetailEntity and payments in PaymentEntity, and both point back by OrderID. Several
 * columns carry their own single-column index for lookups by date, customer, doctor and insurance.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    /// <summary>
    /// The table name must match the existing database table exactly, so keep its spelling.
    /// </summary>
    [Table("A1_Invoces")]
    public class InvoiceEntity
    {
        public int ID { get; set; }
        /// <summary>
        /// Indexed and kept with its time of day. MeritDate, by contrast, keeps only the date.
        /// </summary>
        [Index("IX_A1_Invoces_Date")]
        public DateTime? Date { get; set; }
        [Index("IX_A1_Invoces_CustID")]
        public int? CustID { get; set; }
        [StringLength(255)]
        public string CustName { get; set; }
        [StringLength(255)]
        public string Type { get; set; }
        /// <summary>
        /// These three amounts are int, so they cannot hold fractions. An explicit (int) cast from
        /// a decimal line total truncates toward zero, so 12.75 becomes 12.
        /// </summary>
        public int? Total { get; set; }
        public int? Mdfo3 { get; set; }
        public int? Bake { get; set; }
        public string Comment { get; set; }
        public TimeSpan? Time { get; set; }
        [StringLength(255)]
        public string UserName { get; set; }
        public int? UserID { get; set; }
        [Index("IX_A1_Invoces_Store")]
        public bool? GeneralCust { get; set; }
        public int? Store { get; set; }
        [StringLength(255)]
        public string Box { get; set; }
        [StringLength(255)]
        public string DrName { get; set; }
        [Index("IX_A1_Invoces_DrID")]
        public int? DrID { get; set; }
        [StringLength(50)]
        public string SourceType { get; set; }
        /// <summary>
        /// An int here, unlike the text SourceID of ExpenseInvoiceEntity.
        /// </summary>
        public int? SourceID { get; set; }
        public DateTime? MailPayDate { get; set; }
        public string MailPayData { get; set; }
        public string MailPayNote { get; set; }
        public int? AssignedTo { get; set; }
        public int? OrderID { get; set; }
        public bool? IsSchedule { get; set; }
        public int? scheduleValue { get; set; }
        /// <summary>
        /// The date column type drops any time of day on save.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? MeritDate { get; set; }
        /// <summary>
        /// A nullable bool has three states. A filter like IsInsurance == true excludes both false
        /// and null rows.
        /// </summary>
        [Index("IX_A1_Invoces_IsInsurance")]
        public bool? IsInsurance { get; set; }
        /// <summary>
        /// Indexed and limited to 100 characters, the same limit as InsurancePolicy.
        /// </summary>
        [Index("IX_A1_Invoces_InsuranceCompany")]
        [StringLength(100)]
        public string InsuranceCompany { get; set; }
        [StringLength(100)]
        public string InsurancePolicy { get; set; }
        [StringLength(55)]
        public string InsuranceClass { get; set; }
        [StringLength(55)]
        public string InsuranceMemberNo { get; set; }
        [StringLength(55)]
        public string InsuranceApprovalNo { get; set; }
        /// <summary>
        /// Insurance limits and shares are decimal, unlike the int invoice totals above.
        /// </summary>
        public decimal? InsuranceLimitCustDay { get; set; }
        public decimal? InsuranceUpToPer { get; set; }
        public decimal? InsuranceUpToMoney { get; set; }
        [StringLength(255)]
        public string CustIdentity { get; set; }
        [StringLength(255)]
        public string CustNat { get; set; }
        [StringLength(255)]
        public string Clinic { get; set; }
        public string Glass { get; set; }
        public int? SpecialtieID { get; set; }
        public decimal? LimitCustVisit { get; set; }
        public bool? IsFavorite { get; set; }
        [StringLength(255)]
        public string FavoriteNote { get; set; }
        public bool? IsESignature { get; set; }



    }
}
