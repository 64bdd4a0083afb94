/*
 * Maps the Resources table; [Key] marks ResourcesID because its name does not fit the Entity
 * Framework key convention.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("Resources")]
    public class SourceEntity
    {
        [Key]
        public int ResourcesID { get; set; }

        [StringLength(50)]
        public string ResourcesName { get; set; }
    }
}
