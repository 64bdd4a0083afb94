/*
 * Entity Framework maps each A1_WorksVAT row to one instance, giving the GroupWorkCode text a VAT
 * percentage, a second percentage and an exemption flag.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;


namespace Elranor.Clinic.Data
{
  [Table("A1_WorksVAT")]
    public class ItemVATEntity
    {
        public int ID { get; set; }
        public string GroupWorkCode { get; set; }
        public decimal? VATPer { get; set; }
        public decimal? VarDescPer { get; set; }
        public bool? IsNotExemption { get; set; }



    }
}
