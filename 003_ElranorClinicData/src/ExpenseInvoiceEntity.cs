/*
 * Entity Framework maps each A1_ExpensesInvoices row to one instance. It links an expense ID to a
 * source, given as a type of up to 50 characters and two text IDs, with a decimal value.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
  [Table("A1_ExpensesInvoices")]
    public class ExpenseInvoiceEntity
    {
        public int ID { get; set; }
        public int? ExpenseID { get; set; }
        [StringLength(50)]
        public string SourceType { get; set; }
        /// <summary>
        /// Text here, while InvoiceEntity.SourceID is an int.
        /// </summary>
        [StringLength(255)]
        public string SourceID { get; set; }
        [StringLength(255)]
        public string SourceInvoiceID { get; set; }
        public decimal? Value { get; set; }


    }
}
