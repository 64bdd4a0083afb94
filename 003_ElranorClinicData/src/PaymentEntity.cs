/*
 * Entity Framework maps each A1_payments row to one instance: one payment of a decimal value, tied
 * to an order by the indexed OrderID. It records who took the payment, the customer, bank and ATM
 * details, the vendor and vendor percentage, the doctor and the VAT percentage. Indexes on Date,
 * Type and OrderID let queries filter by any one of those alone.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;

namespace Elranor.Clinic.Data
{
    [Table("A1_payments")]
    public class PaymentEntity
    {
        public int ID { get; set; }
        /// <summary>
        /// Indexed and kept with its time of day. Time repeats the time of day as a separate
        /// column.
        /// </summary>
        [Index("IX_A1_payments_Date")]
        public DateTime? Date { get; set; }
        /// <summary>
        /// Indexed and limited to 50 characters.
        /// </summary>
        [Index("IX_A1_payments_Type")]
        [StringLength(50)]
        public string Type { get; set; }
        public decimal? Value { get; set; }
        [Index("IX_A1_payments_OrderID")]
        public int? OrderID { get; set; }
        public TimeSpan? Time { get; set; }
        [StringLength(255)]
        public string UserName { get; set; }
        public string Note { get; set; }
        [StringLength(255)]
        public string CustName { get; set; }
        public int? CustId { get; set; }
        public string Declare { get; set; }
        public int? Bank { get; set; }
        public string ATM { get; set; }
        [StringLength(255)]
        public string Vendor { get; set; }
        [StringLength(255)]
        public string Box { get; set; }
        /// <summary>
        /// An int, so only whole percentages fit. VATPer below is decimal.
        /// </summary>
        public int? VendorPercent { get; set; }
        [StringLength(255)]
        public string DrName { get; set; }
        public int? DrID { get; set; }
        public string Details { get; set; }
        public string DeviceName { get; set; }
        /// <summary>
        /// A nullable int with no index, unlike OrderID.
        /// </summary>
        public int? BankTranID { get; set; }
        public decimal? VATPer { get; set; }


    }
}
