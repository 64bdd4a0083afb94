/*
 * Entity Framework maps each instance to one row of the Insurance_OCAF table, keyed by ID. It uses
 * the same customer, date, time and doctor index and the same policy, class and company index as
 * the DCAF and UCAF entities. Besides complaint, diagnosis and management text, it has four date
 * slots. It also holds a grid of readings whose names combine Sphere, Cylindre, Axis, VA, Priam
 * and PQ with suffixes such as LN, RN, LF and RF. Every reading is a string of at most 255
 * characters, not a number.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_OCAF")]
    public class InsuranceOCAFEntity
    {
        public Int32 ID { get; set; }
        /// <summary>
        /// The AppWait index orders CustID, Date, Time and DrName as columns 1 to 4. A query on
        /// CustID and Date seeks on it, while one on Date or DrName alone does not.
        /// </summary>
        [Index("IX_Insurance_OCAF_AppWait",1)]
        public Int32? CustID { get; set; }
        public String UserName { get; set; }
        [Index("IX_Insurance_OCAF_AppWait",2)]
        [Column(TypeName="date")]
        public DateTime? Date { get; set; }
        [Index("IX_Insurance_OCAF_AppWait",3)]
        public TimeSpan? Time { get; set; }
        public String Complaint { get; set; }
        public String Significant { get; set; }
        public String DiagnosisOther { get; set; }
        public Boolean? CBManagementForm { get; set; }
        public String ManagementLine { get; set; }
        /// <summary>
        /// EstimatedDays is free text and EstimatedExpectedDate is a separate date-only column, and
        /// nothing here derives one from the other.
        /// </summary>
        public String EstimatedDays { get; set; }
        [Column(TypeName="date")]
        public DateTime? EstimatedExpectedDate { get; set; }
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
        public String AllocateCost { get; set; }
        public Byte? Status { get; set; }
        public String Diagnosis { get; set; }
        [Index("IX_Insurance_OCAF_AppWait",4),StringLength(255)]
        public String DrName { get; set; }
        [StringLength(50)]
        public String Version { get; set; }
        public Boolean? CBPlanType { get; set; }
        public Boolean? CBNewVisit { get; set; }
        public Boolean? CBFollowUp { get; set; }
        public Boolean? CBRefill { get; set; }
        public Boolean? CBWalkIn { get; set; }
        public Boolean? CBReferral { get; set; }
        [StringLength(255)]
        public String Approval { get; set; }
        [StringLength(255)]
        public String Age { get; set; }
        /// <summary>
        /// These readings are strings, so a value is kept exactly as entered, and any numeric check
        /// or comparison must parse it first, handling text that is empty or not a number.
        /// </summary>
        [StringLength(255)]
        public String SphereLN { get; set; }
        [StringLength(255)]
        public String SphereRN { get; set; }
        [StringLength(255)]
        public String CylindreLN { get; set; }
        [StringLength(255)]
        public String CylindreRN { get; set; }
        [StringLength(255)]
        public String AxisLN { get; set; }
        [StringLength(255)]
        public String AxisRN { get; set; }
        [StringLength(255)]
        public String SphereLF { get; set; }
        [StringLength(255)]
        public String SphereRF { get; set; }
        [StringLength(255)]
        public String CylindreLF { get; set; }
        [StringLength(255)]
        public String CylindreRF { get; set; }
        [StringLength(255)]
        public String AxisLF { get; set; }
        [StringLength(255)]
        public String AxisRF { get; set; }
        [StringLength(255)]
        public String VALN { get; set; }
        [StringLength(255)]
        public String VARN { get; set; }
        [StringLength(255)]
        public String VALF { get; set; }
        [StringLength(255)]
        public String VARF { get; set; }
        [StringLength(255)]
        public String PQN { get; set; }
        [StringLength(255)]
        public String PQF { get; set; }
        [StringLength(255)]
        public String BifocalR { get; set; }
        [StringLength(255)]
        public String BifocalL { get; set; }
        [StringLength(255)]
        public String Vertex { get; set; }
        [StringLength(255)]
        public String PriamLN { get; set; }
        [StringLength(255)]
        public String PriamRN { get; set; }
        [StringLength(255)]
        public String PriamLF { get; set; }
        [StringLength(255)]
        public String PriamRF { get; set; }
        /// <summary>
        /// CBInpatient and CBOutpatient are independent nullable flags, so nothing here stops both
        /// from being true or both null.
        /// </summary>
        public String illness { get; set; }
        public Boolean? CBInpatient { get; set; }
        public Boolean? CBOutpatient { get; set; }
        /// <summary>
        /// InsurancePolicy (order 1), InsuranceClass (2) and InsuranceCompnay (3) make up the
        /// insurance index. Their 100-character limits keep them bounded, so SQL Server can use
        /// them as index keys.
        /// </summary>
        [Index("IX_Insurance_OCAF_Insurance",3),StringLength(100)]
        public String InsuranceCompnay { get; set; }
        [Index("IX_Insurance_OCAF_Insurance",2),StringLength(100)]
        public String InsuranceClass { get; set; }
        [Index("IX_Insurance_OCAF_Insurance",1),StringLength(100)]
        public String InsurancePolicy { get; set; }
        [StringLength(100)]
        public String InsuranceMainCompnay { get; set; }
        /// <summary>
        /// InsuranceMembership has no length limit and is not indexed, unlike the policy, class and
        /// company columns above it.
        /// </summary>
        public String InsuranceMembership { get; set; }
        public Boolean? AllowExceedApprovalLimit { get; set; }
    }
}
