/*
 * Entity Framework maps each AppBlockedDate row to one instance: a date range blocked for a
 * resource, with text giving the reason.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("AppBlockedDate")]
    public class DoctorBlockedTimeEntity
    {
        public int ID { get; set; }
        public int? ResourceID { get; set; }
        [Column(TypeName = "date")]
        public DateTime? BlcoedDate { get; set; }
        public string BlockedTxt { get; set; }
        /// <summary>
        /// Date-only end of the range that starts at BlcoedDate. Either end may be null.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? BlcoedDateTo { get; set; }




    }
}
