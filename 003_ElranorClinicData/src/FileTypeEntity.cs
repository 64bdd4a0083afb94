/*
 * Maps a FileType row with a name and two nullable ints, CodeLength and MaxNumber. Nothing in this
 * class enforces either one.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("FileType")]
    public class FileTypeEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string Name { get; set; }

        public int? CodeLength { get; set; }

        public int? MaxNumber { get; set; }

    }
}
