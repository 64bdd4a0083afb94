/*
 * Entity Framework maps each instance to one line item row of Insurance_UCAF_DCAF_Works, keyed by
 * ID. The row holds codes, names, a tooth number, an approval number and nullable Price, Quantity
 * and Total amounts.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_UCAF_DCAF_Works")]
    public class InsuranceFormDetailEntity
    {
        public Int32 ID { get; set; }
        [StringLength(255)]
        public String Code { get; set; }
        [StringLength(255)]
        public String Name { get; set; }
        [StringLength(255)]
        public String ScientificName { get; set; }
        [StringLength(255)]
        public String Type { get; set; }
        /// <summary>
        /// Cost is text while Price, Quantity and Total are nullable decimals. Nothing here
        /// computes Total from Price and Quantity, so any agreement between them depends on the
        /// code that fills the row.
        /// </summary>
        [StringLength(255)]
        public String Cost { get; set; }
        public Decimal? Price { get; set; }
        public Decimal? Quantity { get; set; }
        public Decimal? Total { get; set; }
        [StringLength(255)]
        public String Source { get; set; }
        public Int32? SourceID { get; set; }
        [StringLength(255)]
        public String SourceCode { get; set; }
        [StringLength(255)]
        public String CustomName { get; set; }
        [StringLength(255)]
        public String CustomCode { get; set; }
        public Int32? Status { get; set; }
        public Boolean? IsMedicine { get; set; }
        [StringLength(255)]
        public String ToothNo { get; set; }
        public String InsuranceApprovedNumber { get; set; }
    }
}
