/*
 * Entity Framework maps each instance to one Jobs row, and JobID needs the Key attribute because
 * its name fits neither the ID nor the JobEntityID naming convention.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("Jobs")]
    public class JobEntity
    {
        [Key]
        public Int32 JobID { get; set; }
        [StringLength(50)]
        public String JobName { get; set; }
    }
}
