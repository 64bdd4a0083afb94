/*
 * Entity Framework maps each instance to one row of the Insurance_UCAF table, keyed by ID. The row
 * holds vital-sign text such as BP, Temp, Weight, Height and RR, many nullable checkbox flags,
 * four diagnosis codes and management and X-ray fields. It also holds the insured's policy, class
 * and company. Like the DCAF and OCAF entities, it declares one composite index on customer, date,
 * time and doctor and another on policy, class and company.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_UCAF")]
    public class InsuranceUCAFEntity
    {
        public Int32 ID { get; set; }
        /// <summary>
        /// CustID leads the AppWait index, followed by Date, Time and DrName. A query filtering
        /// CustID 42 on one Date can seek on it, but one filtering only DrName cannot.
        /// </summary>
        [Index("IX_Insurance_UCAF_AppWait",1)]
        public Int32? CustID { get; set; }
        public String UserName { get; set; }
        [Index("IX_Insurance_UCAF_AppWait",2)]
        [Column(TypeName="date")]
        public DateTime? Date { get; set; }
        [Index("IX_Insurance_UCAF_AppWait",3)]
        public TimeSpan? Time { get; set; }
        /// <summary>
        /// Vital signs are unbounded strings stored exactly as entered, so any range check or
        /// arithmetic must convert the text first and cope with empty or malformed values.
        /// </summary>
        public String BP { get; set; }
        public String Plus { get; set; }
        public String Temp { get; set; }
        public String illness { get; set; }
        public Boolean? CBInpatient { get; set; }
        public Boolean? CBOutpatient { get; set; }
        public Boolean? CBEmergencyCase { get; set; }
        public String Complaint { get; set; }
        public String Significant { get; set; }
        public String DiagnosisOther { get; set; }
        public String Code1 { get; set; }
        public String Code2 { get; set; }
        public String Code3 { get; set; }
        public String Code4 { get; set; }
        public Boolean? CBChronic { get; set; }
        public Boolean? CBCongenital { get; set; }
        public Boolean? CBRTA { get; set; }
        public Boolean? CBWorkRelated { get; set; }
        public Boolean? CBVaccination { get; set; }
        public Boolean? CBCheckUp { get; set; }
        public Boolean? CBPsychiatric { get; set; }
        public Boolean? CBInfertility { get; set; }
        public Boolean? CBpregnancy { get; set; }
        /// <summary>
        /// lmp is unbounded text kept apart from the CBpregnancy flag, and nothing here requires
        /// one when the other is set.
        /// </summary>
        public String lmp { get; set; }
        public Boolean? CBManagementForm { get; set; }
        public String ManagementLine { get; set; }
        public String EstimatedDays { get; set; }
        /// <summary>
        /// Date-only columns keep just the day, so a DateTime of 14:30 on some day reads back at
        /// midnight of that same day.
        /// </summary>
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
        [Index("IX_Insurance_UCAF_AppWait",4),StringLength(255)]
        public String DrName { get; set; }
        [StringLength(255)]
        public String Weight { get; set; }
        [StringLength(255)]
        public String Height { get; set; }
        [StringLength(255)]
        public String RR { get; set; }
        /// <summary>
        /// EmergencyCaseLevel is text beside the nullable CBEmergencyCase flag, and the two are not
        /// tied together here.
        /// </summary>
        [StringLength(255)]
        public String EmergencyCaseLevel { get; set; }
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
        public String XRayInput1 { get; set; }
        public String XRayInput2 { get; set; }
        public String XRayInput3 { get; set; }
        public String XRayInput4 { get; set; }
        [Index("IX_Insurance_UCAF_Insurance",3),StringLength(100)]
        public String InsuranceCompnay { get; set; }
        [Index("IX_Insurance_UCAF_Insurance",2),StringLength(100)]
        public String InsuranceClass { get; set; }
        [Index("IX_Insurance_UCAF_Insurance",1),StringLength(100)]
        public String InsurancePolicy { get; set; }
        [StringLength(100)]
        public String InsuranceMainCompnay { get; set; }
        public String InsuranceMembership { get; set; }
        /// <summary>
        /// AllowExceedApprovalLimit is nullable, so null is distinct from false and any code
        /// reading it must choose how to treat null.
        /// </summary>
        public Boolean? AllowExceedApprovalLimit { get; set; }
    }
}
