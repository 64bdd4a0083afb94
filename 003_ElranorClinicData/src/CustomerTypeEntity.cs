/*
 * Maps the CutTybe table; [Key] is required because CutTybeID matches neither the ID nor the
 * class-name-plus-ID key convention.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("CutTybe")]
    public class CustomerTypeEntity
    {
        [Key]
        public int CutTybeID { get; set; }

        [StringLength(50)]
        public string CutTybeName { get; set; }

    }
}
