/*
 * Entity Framework maps each row of the AdmissionDischarge table to one instance. Each instance
 * records one admission: referral source, condition on arrival, diagnoses, surgery, anesthesia,
 * discharge condition, and the doctor and patient it concerns. Several coded values are nullable
 * ints, and each sits beside a free-text field with a related name. The class holds no logic, and
 * nothing in it ties admission and discharge times together.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("AdmissionDischarge")]
    public class AdmissionDischargeEntity
    {
        /// <summary>
        /// Named ID, so Entity Framework treats it as the key by convention. As an int key it is
        /// store-generated, so it stays 0 on a new instance until SaveChanges fills it in.
        /// </summary>
        public int ID { get; set; }
        public int? SourceReferralType { get; set; }
        /// <summary>
        /// Each StringLength(255) limits the column to 255 characters. Entity Framework validation
        /// rejects a longer value on SaveChanges.
        /// </summary>
        [StringLength(255)]
        public string SourceReferralOtherTxt { get; set; }
        [StringLength(255)]
        public string InternalTxt { get; set; }
        public DateTime? AdmissionDateTime { get; set; }
        public int? PatientConditionType { get; set; }
        [StringLength(255)]
        public string Secretariats { get; set; }
        [StringLength(255)]
        public string TreatmentEligibility { get; set; }
        [StringLength(255)]
        public string ReceiptNo { get; set; }
        /// <summary>
        /// The date column type drops the time of day when saving. AdmissionDateTime and
        /// DischargeDateTime keep theirs.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? EntryDate { get; set; }
        [StringLength(255)]
        public string ICDNo { get; set; }
        [StringLength(255)]
        public string ProvisionalDiagnosis { get; set; }
        [StringLength(255)]
        public string FinalDiagnosis { get; set; }
        [StringLength(255)]
        public string OtherDiagnosis { get; set; }
        [StringLength(255)]
        public string SurgicalOperation { get; set; }
        public int? AnesthesiaType { get; set; }
        [StringLength(255)]
        public string AnesthesiaTxt { get; set; }
        public DateTime? DischargeDateTime { get; set; }
        public int? DischargeConditionType { get; set; }
        [StringLength(255)]
        public string DischargeConditionTxt { get; set; }
        [StringLength(255)]
        public string DrName { get; set; }
        public int? DrID { get; set; }
        [StringLength(255)]
        public string ConsultantName { get; set; }
        public int? PatID { get; set; }
        [StringLength(255)]
        public string PatName { get; set; }
        /// <summary>
        /// This stamp is separate from the admission and discharge times. It keeps its time of day,
        /// unlike EntryDate.
        /// </summary>
        public DateTime? DateTime { get; set; }
        [StringLength(255)]
        public string UserName { get; set; }


    }
}
