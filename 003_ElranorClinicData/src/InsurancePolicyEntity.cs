/*
 * Entity Framework maps each instance to one Insurance_Policy row, keyed by ID. It holds names, an
 * optional date range, nullable decimal limits and discount settings, and up to three sets of
 * code, company code and class.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_Policy")]
    public class InsurancePolicyEntity
    {
        public Int32 ID { get; set; }
        /// <summary>
        /// Code, Class and CompanyCode form the Link index in orders 1, 2 and 3, so lookups that
        /// give the code first can seek on it. The second and third sets of code, company code and
        /// class are length-limited but not indexed.
        /// </summary>
        [StringLength(100),Index("IX_Insurance_Policy_Link",1)]
        public String Code { get; set; }
        [Index("IX_Insurance_Policy_Link",3),StringLength(100)]
        public String CompanyCode { get; set; }
        public String Name { get; set; }
        public String LatinName { get; set; }
        [Column(TypeName="date")]
        public DateTime? StartDate { get; set; }
        [Column(TypeName="date")]
        public DateTime? EndDate { get; set; }
        public Decimal? LimitCustDay { get; set; }
        public Decimal? UpToPer { get; set; }
        public Decimal? UpToMoney { get; set; }
        public Decimal? ApprovalLimit { get; set; }
        [Index("IX_Insurance_Policy_Link",2),StringLength(55)]
        public String Class { get; set; }
        public Boolean? Disable { get; set; }
        [StringLength(100)]
        public String Code2 { get; set; }
        [StringLength(100)]
        public String CompanyCode2 { get; set; }
        [StringLength(55)]
        public String Class2 { get; set; }
        [StringLength(100)]
        public String Code3 { get; set; }
        [StringLength(100)]
        public String CompanyCode3 { get; set; }
        [StringLength(55)]
        public String Class3 { get; set; }
        public Decimal? DefaultDisc { get; set; }
        public Boolean? CustomDiscEnb { get; set; }
        public Boolean? CustomTahamalEnb { get; set; }
        public Decimal? LimitCustVisit { get; set; }
    }
}
