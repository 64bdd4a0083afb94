/*
 * Maps the AppStat table; [Key] is needed because AppStatID does not fit EF's Id key-naming
 * convention.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppStat")]
    public class AppointmentStatusEntity
    {
        [Key]
        public int AppStatID { get; set; }

        public string AppStatTxt { get; set; }

        public int? AppStatColor { get; set; }
    }
}
