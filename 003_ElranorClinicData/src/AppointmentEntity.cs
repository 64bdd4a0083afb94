/*
 * Maps one row of the Appointments table as a flat, mostly nullable record. The customer, doctor,
 * status and label are held both as numeric IDs and as text fields such as CutName, DrName,
 * StatuName and LabelName. Because no navigation properties are declared, EF creates no
 * relationships, and nothing in the model ties CustID or Status to another table.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("Appointments")]
    public class AppointmentEntity
    {
        /// <summary>
        /// [Key] is needed because UniqueID matches neither the Id nor the AppointmentEntityId name
        /// that EF's key convention looks for.
        /// </summary>
        [Key]
        public int UniqueID { get; set; }

        public int? Type { get; set; }

        /// <summary>
        /// smalldatetime keeps only whole minutes, so a start time of 10:30:45 comes back as 10:31.
        /// SQL Server also rejects values outside its narrow date range.
        /// </summary>
        [Column(TypeName = "smalldatetime")]
        public DateTime? StartDate { get; set; }

        [Column(TypeName = "smalldatetime")]
        public DateTime? EndDate { get; set; }

        public bool? AllDay { get; set; }

        public string Subject { get; set; }

        /// <summary>
        /// StringLength(255) caps the column at 255 characters. String properties without it, such
        /// as Subject and Description, map to unbounded max-length columns.
        /// </summary>
        [StringLength(255)]
        public string Location { get; set; }

        public string Description { get; set; }

        public int? Status { get; set; }

        public int? Label { get; set; }

        public int? ResourceID { get; set; }

        public string ResourceIDs { get; set; }

        public string ReminderInfo { get; set; }

        public string RecurrenceInfo { get; set; }

        public string CutName { get; set; }
        /// <summary>
        /// Creates a non-unique index named iCustID_Appointments for lookups by customer.
        /// </summary>
        [Index("iCustID_Appointments")]
        public int? CustID { get; set; }

        public string DrName { get; set; }

        [StringLength(255)]
        public string CustPhone { get; set; }

        public bool? CustReminderSmsEnab { get; set; }

        public bool? CustReminderSms1 { get; set; }

        public bool? CustReminderSms2 { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        public bool? OutApp { get; set; }

        [StringLength(255)]
        public string OutAppString { get; set; }

        public DateTime? RecordingDate { get; set; }

        public string CustIDXtra { get; set; }

        [StringLength(255)]
        public string CustGender { get; set; }

        [StringLength(255)]
        public string CustPhone2 { get; set; }

        public bool? Priority { get; set; }

        [StringLength(255)]
        public string LastModfyedUser { get; set; }

        public string StatuName { get; set; }

        public string LabelName { get; set; }

        [StringLength(255)]
        public string WorkTimeType { get; set; }

        public int? confirmedBit { get; set; }

        [StringLength(255)]
        public string confirmedUser { get; set; }

        public DateTime? confirmedDate { get; set; }

        public string LastModfyedUserLabel { get; set; }

        public int? AutoMoveCount { get; set; }

        public bool? AutoMoveDone { get; set; }

        [StringLength(100)]
        public string CustResource { get; set; }

        [StringLength(255)]
        public string WorkID { get; set; }
    }
}
