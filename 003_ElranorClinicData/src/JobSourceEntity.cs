/*
 * Entity Framework maps each instance to one JobSources row, with an ID that convention makes the
 * key and a name of up to 255 characters.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("JobSources")]
    public class JobSourceEntity
    {
        public Int32 ID { get; set; }
        [StringLength(255)]
        public String Name { get; set; }
    }
}
