/*
 * Maps PrescriptionMedic rows for Entity Framework, keyed by ID. It has two indexes: a
 * single-column index on PresID, and the composite IX_PrescriptionMedic_InsuranceApproval. The
 * composite index puts InsuranceApprovalID first and InsuranceApprovalType second, so a filter on
 * InsuranceApprovalID alone can still use it.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("PrescriptionMedic")]
    public class PrescriptionDetailEntity
    {
        public int ID { get; set; }

        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        public TimeSpan? Time { get; set; }

        [Index("IX_PrescriptionMedic_PresID")]
        public int? PresID { get; set; }

        public string User { get; set; }

        [StringLength(255)]
        public string Code { get; set; }

        [StringLength(255)]
        public string SourceCode { get; set; }

        public string Name { get; set; }

        [StringLength(255)]
        public string ScientificName { get; set; }

        public decimal? Price { get; set; }

        [StringLength(255)]
        public string Amount { get; set; }

        public string Note { get; set; }

        /// <summary>
        /// Count is a decimal rather than an int, so fractional quantities can be stored.
        /// </summary>
        public decimal? Count { get; set; }

        /// <summary>
        /// The 4-character cap keeps the column usable in the index and rejects longer values when
        /// saved.
        /// </summary>
        [Index("IX_PrescriptionMedic_InsuranceApproval", 2)]
        [StringLength(4)]
        public string InsuranceApprovalType { get; set; }

        [Index("IX_PrescriptionMedic_InsuranceApproval", 1)]
        public int? InsuranceApprovalID { get; set; }

        [StringLength(255)]
        public string Duration { get; set; }

        [StringLength(50)]
        public string Unit { get; set; }

        [StringLength(50)]
        public string Frequency { get; set; }
    }
}
