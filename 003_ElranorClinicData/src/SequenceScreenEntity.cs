/*
 * Maps SequenceList rows keyed by ID. All text columns are uncapped, and LastEditDate keeps both
 * the date and the time.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("SequenceList")]
    public class SequenceScreenEntity
    {
        public int ID { get; set; }
        public string Comment { get; set; }
        public string NetWorkPath { get; set; }
        public DateTime? LastEditDate { get; set; }
        public string DeviceName { get; set; }
        public string SequanceNote { get; set; }
    }
}
