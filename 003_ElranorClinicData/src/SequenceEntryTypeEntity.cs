/*
 * Maps the AppWaitType table, keyed by ID by convention. Sound is unbounded text, Color and Color2
 * are nullable integers, and SequanceCode is capped at 50 characters.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppWaitType")]
    public class SequenceEntryTypeEntity
    {
        public int ID { get; set; }

        [StringLength(50)]
        public string Name { get; set; }

        public string Sound { get; set; }

        public int? Color { get; set; }

        public int? Color2 { get; set; }

        [StringLength(50)]
        public string Type { get; set; }

        [StringLength(50)]
        public string SequanceCode { get; set; }
    }
}
