/*
 * Maps a HealthStatOtherType row with a caption, a specialization and a default value, each capped
 * at 50 characters, plus an image.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("HealthStatOtherType")]
    public class SimpleMedicalNoteTypeEntity
    {
        public int ID { get; set; }

        [StringLength(50)]
        public string Caption { get; set; }

        [StringLength(50)]
        public string Specialization { get; set; }

        [StringLength(50)]
        public string DefalutValue { get; set; }

        /// <summary>
        /// Stored in a SQL Server image column and read with every loaded row.
        /// </summary>
        [Column(TypeName = "image")]
        public byte[] Image { get; set; }

    }
}
