/*
 * Maps a HealthStatType row with an ID key by convention and two names, each without a length
 * limit.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("HealthStatType")]
    public class SimpleMedicalNoteGroupEntity
    {
        public int ID { get; set; }

        public string Name { get; set; }

        public string LatinName { get; set; }

    }
}
