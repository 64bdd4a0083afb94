/*
 * Entity Framework maps each instance to one Insurance_DiscountTahmel row, keyed by ID. The row
 * ties group and work codes to a policy, company code and class, with a nullable decimal Value
 * stored beside ValueType text and a two-character ValueCurancy.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_DiscountTahmel")]
    public class InsurancePolicyDetailEntity
    {
        public Int32 ID { get; set; }
        public String GroupCode { get; set; }
        public String WorkCode { get; set; }
        public String InsurancePolicy { get; set; }
        public String InsuranceCompanyCode { get; set; }
        public String InsuranceClass { get; set; }
        [StringLength(50)]
        public String ValueType { get; set; }
        public Decimal? Value { get; set; }
        [StringLength(2)]
        public String ValueCurancy { get; set; }
    }
}
