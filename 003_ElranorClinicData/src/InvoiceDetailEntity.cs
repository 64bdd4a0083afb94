/*
 * Entity Framework maps each A1_OrderWorks row to one instance: one line of an order, found
 * through the indexed OrderID. A line holds quantity and pricing, discount, insurance share, VAT
 * and drug details. Quantities and prices use double, while discount, net, VAT and insurance
 * amounts use decimal. The class stores these figures but does not compute them, so whoever writes
 * a line must keep Total, Net and the VAT values consistent.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_OrderWorks")]
    public class InvoiceDetailEntity
    {
        public int ID { get; set; }
        /// <summary>
        /// A plain single-column index, so fetching all lines of one order by OrderID does not scan
        /// the table.
        /// </summary>
        [Index("IX_A1_OrderWorks_OrderID")]
        public int? OrderID { get; set; }
        [StringLength(255)]
        public string Category { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// Price, Count and Total are double, but Disc, DiscNet and Net are decimal. C# has no
        /// implicit conversion between the two, so arithmetic across them needs an explicit cast.
        /// </summary>
        public double? Price { get; set; }
        public double? Count { get; set; }
        public double? Total { get; set; }
        public decimal? Disc { get; set; }
        [StringLength(50)]
        public string DiscType { get; set; }
        public decimal? DiscNet { get; set; }
        public decimal? Net { get; set; }
        public string Note { get; set; }
        [StringLength(255)]
        public string UserName { get; set; }
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }
        /// <summary>
        /// Stored as a time of day, separate from Date, which keeps only the date.
        /// </summary>
        public TimeSpan? Time { get; set; }
        [StringLength(50)]
        public string Unit { get; set; }
        /// <summary>
        /// Both attributes apply to one column, which gets a non-unique index and a 255-character
        /// limit.
        /// </summary>
        [Index("IX_A1_OrderWorks_WorkID")]
        [StringLength(255)]
        public string WorkID { get; set; }
        public int? QuotationWorkID { get; set; }
        public double? MaxPrice { get; set; }
        public double? MinPrice { get; set; }
        public bool? IsService { get; set; }
        public int? PrushID { get; set; }
        public double? Cost { get; set; }
        public double? TotalCost { get; set; }
        [StringLength(255)]
        public string SourceBarCode { get; set; }
        public decimal? InsuranceTahamal { get; set; }
        public decimal? PatientTahamalPer { get; set; }
        public bool? IsInsurance { get; set; }
        [StringLength(255)]
        public string InuranceCode { get; set; }
        [StringLength(255)]
        public string InuranceName { get; set; }
        public decimal? InsuranceTahamalStatic { get; set; }
        public string InsuranceTahamalChangedCause { get; set; }
        public string InternalNotes { get; set; }
        [Index("IX_A1_OrderWorks_VATPer")]
        public decimal? VATPer { get; set; }
        public decimal? VatValue { get; set; }
        public decimal? TotalNoVAT { get; set; }
        public decimal? VatExemption { get; set; }
        public decimal? InsuranceTahamalVATPer { get; set; }
        public decimal? InsuranceTahamalVATValue { get; set; }
        public decimal? InsuranceTahamalAfterVAT { get; set; }
        /// <summary>
        /// The 555-character limit is wider than ItemEntity.ICD10 at 255, so copying an item's
        /// ICD10 here always fits.
        /// </summary>
        [StringLength(555)]
        public string ICD10 { get; set; }
        public string DrugDose { get; set; }
        public string DrugInfo { get; set; }
        [StringLength(255)]
        public string DrugScientificName { get; set; }
        public int? Type { get; set; }
        public int? OfferID { get; set; }
        /// <summary>
        /// Both properties use the same index name, with orders 1 and 2. Entity Framework therefore
        /// builds one composite index, with InsuranceApprovalType first and InsuranceApprovalID
        /// second.
        /// </summary>
        [Index("IX_A1_OrderWorks_InsuranceApproval", 1)]
        [StringLength(4)]
        public string InsuranceApprovalType { get; set; }
        [Index("IX_A1_OrderWorks_InsuranceApproval", 2)]
        public int? InsuranceApprovalID { get; set; }




    }
}
