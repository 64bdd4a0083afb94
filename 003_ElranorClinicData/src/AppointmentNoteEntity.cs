/*
 * Maps the AppointmentNote table, which is keyed by ID through EF's naming convention. Date uses a
 * date-only column, so any time-of-day part assigned to it is lost on save.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppointmentNote")]
    public class AppointmentNoteEntity
    {
        public int ID { get; set; }

        [StringLength(50)]
        public string Title { get; set; }

        public string Descryption { get; set; }

        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        public DateTime? Time { get; set; }

        [StringLength(50)]
        public string UserName { get; set; }
    }
}
