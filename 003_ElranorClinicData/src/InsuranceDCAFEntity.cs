/*
 * Entity Framework maps each instance to one row of the Insurance_DCAF table, keyed by ID. A row
 * holds form text, numbered code, date and X-ray slots, nullable checkbox flags, and the insured's
 * policy, class and company. Two composite indexes are declared through the Index attribute: one
 * on customer, date, time and doctor, and one on policy, class and company. No property is
 * Required and all but ID are nullable, so every other column may be null.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_DCAF")]
    public class InsuranceDCAFEntity
    {
        /// <summary>
        /// ID becomes the primary key by Entity Framework naming convention, since no Key attribute
        /// is given.
        /// </summary>
        public Int32 ID { get; set; }
        public String illness { get; set; }
        public String Complaint { get; set; }
        public String Diagnosis { get; set; }
        public String DiagnosisOther { get; set; }
        public String Significant { get; set; }
        public String Code1 { get; set; }
        public String Code2 { get; set; }
        public String Code3 { get; set; }
        public String Code4 { get; set; }
        /// <summary>
        /// Each CB flag is a nullable Boolean, so a row can hold true, false or null, and code that
        /// reads it must treat null apart from false.
        /// </summary>
        public Boolean? CBOrthodontics { get; set; }
        public Boolean? CBCheckUp { get; set; }
        public Boolean? CBRTA { get; set; }
        public Boolean? CBWorkRelated { get; set; }
        public Boolean? CBDevelopmental { get; set; }
        public Boolean? CBCleaning { get; set; }
        public Boolean? CBSportsRelated { get; set; }
        /// <summary>
        /// The date column type stores only the calendar day, so any time of day set on Date1
        /// through Date4 is dropped when the row is saved.
        /// </summary>
        [Column(TypeName="date")]
        public DateTime? Date1 { get; set; }
        [Column(TypeName="date")]
        public DateTime? Date2 { get; set; }
        [Column(TypeName="date")]
        public DateTime? Date3 { get; set; }
        [Column(TypeName="date")]
        public DateTime? Date4 { get; set; }
        public String NameRelationship { get; set; }
        public String CompleteCodeBy { get; set; }
        public String Teeth { get; set; }
        /// <summary>
        /// CustID, Date, Time and DrName form one index in orders 1 to 4. A lookup by customer
        /// alone, or by customer and date, can seek on it. A lookup by date alone cannot.
        /// </summary>
        [Index("IX_Insurance_DCAF_AppWait",1)]
        public Int32? CustID { get; set; }
        public String UserName { get; set; }
        [Index("IX_Insurance_DCAF_AppWait",2)]
        [Column(TypeName="date")]
        public DateTime? Date { get; set; }
        [Index("IX_Insurance_DCAF_AppWait",3)]
        public TimeSpan? Time { get; set; }
        public Byte? Status { get; set; }
        /// <summary>
        /// DrName carries a length limit because an unbounded string maps to nvarchar(max), which
        /// SQL Server cannot use as an index key column.
        /// </summary>
        [Index("IX_Insurance_DCAF_AppWait",4),StringLength(255)]
        public String DrName { get; set; }
        [StringLength(255)]
        public String HowValue { get; set; }
        [StringLength(255)]
        public String WhenValue { get; set; }
        [StringLength(255)]
        public String WhereValue { get; set; }
        [StringLength(255)]
        public String Other { get; set; }
        [StringLength(50)]
        public String Version { get; set; }
        public Boolean? CBRegularDentalTreatment { get; set; }
        public Boolean? CBPlanType { get; set; }
        public Boolean? CBNewVisit { get; set; }
        public Boolean? CBFollowUp { get; set; }
        [StringLength(255)]
        public String Approval { get; set; }
        [StringLength(255)]
        public String Age { get; set; }
        public String XRayInput1 { get; set; }
        public String XRayInput2 { get; set; }
        public String XRayInput3 { get; set; }
        public String XRayInput4 { get; set; }
        public Boolean? CBInpatient { get; set; }
        public Boolean? CBOutpatient { get; set; }
        /// <summary>
        /// The second index leads with InsurancePolicy (order 1), then InsuranceClass (2) and
        /// InsuranceCompnay (3), the same order as Code, Class and CompanyCode in the
        /// Insurance_Policy index.
        /// </summary>
        [Index("IX_Insurance_DCAF_Insurance",3),StringLength(100)]
        public String InsuranceCompnay { get; set; }
        [Index("IX_Insurance_DCAF_Insurance",2),StringLength(100)]
        public String InsuranceClass { get; set; }
        [Index("IX_Insurance_DCAF_Insurance",1),StringLength(100)]
        public String InsurancePolicy { get; set; }
        [StringLength(100)]
        public String InsuranceMainCompnay { get; set; }
        public String InsuranceMembership { get; set; }
        public Boolean? AllowExceedApprovalLimit { get; set; }
    }
}
