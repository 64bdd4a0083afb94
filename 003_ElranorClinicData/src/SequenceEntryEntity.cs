/*
 * Maps the AppointmentsWatting table with one row per entry. Each row records who registered it
 * and when, the doctor and clinic, an optional AppointmentID, call-patient flags, and the entered
 * and finished moments. Each of those moments is stored twice: as a TimeSpan time of day, cut to
 * whole seconds by AppContext, and as a full DateTime. WaitingMinutes and WaitingTxt hold the
 * waiting length alongside them.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppointmentsWatting")]
    public class SequenceEntryEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string PatName { get; set; }
        /// <summary>
        /// The named index IX_AppointmentsWatting_PatID supports lookups by patient.
        /// </summary>
        [Index("IX_AppointmentsWatting_PatID")]
        public int? PatID { get; set; }

        [StringLength(255)]
        public string DrName { get; set; }

        public bool? PatOust { get; set; }

        public int? DrID { get; set; }

        [StringLength(255)]
        public string Clinic { get; set; }

        [StringLength(255)]
        public string RegUser { get; set; }
        /// <summary>
        /// RegDate has its own index, separate from PatID, so date filters can use it. RegTime
        /// carries the time of day for the same registration.
        /// </summary>
        [Index("IX_AppointmentsWatting_RegDate")]
        public DateTime? RegDate { get; set; }

        public TimeSpan? RegTime { get; set; }        

        public bool? EntredEnab { get; set; }

        public string Note { get; set; }

        public int? Order { get; set; }

        [StringLength(255)]
        public string Type { get; set; }

        public int? AppointmentID { get; set; }

        public bool? CallPatientEnab { get; set; }

        public DateTime? CallPatientDateTime { get; set; }

        public bool? CallPatientExecuted { get; set; }

        public TimeSpan? EntredTime { get; set; }

        public TimeSpan? FinishTime { get; set; }

        public DateTime? FinishDateTime { get; set; }

        public DateTime? EntredDateTime { get; set; }

        public int? WaitingMinutes { get; set; }

        [StringLength(255)]
        public string WaitingTxt { get; set; }

        [StringLength(50)]
        public string Code { get; set; }

    }
}
