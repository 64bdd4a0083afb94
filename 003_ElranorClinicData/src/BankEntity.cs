/*
 * Maps rows of the A1_Bank table to a bank record with optional number, IBAN, note and conversion
 * figures. Name is capped at 50 characters, and the nullable IsATMBank can be left unset.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("A1_Bank")]
    public class BankEntity
    {
        public int ID { get; set; }
        [StringLength(50)]
        public string Name { get; set; }
        public string Number { get; set; }
        public string Note { get; set; }
        public string IBAN { get; set; }
        public bool? IsATMBank { get; set; }
        public decimal? ConvertPercent { get; set; }
        public decimal? ConvertMoney { get; set; }
    }
}
