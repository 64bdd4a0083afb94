/*
 * Maps each row of the Customers table to an object keyed by CustID, with nullable time and weight
 * values.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("Customers")]
    public class CustomerEntity
    {
        [Key]
        public int CustID { get; set; }

        public TimeSpan? CustFileTime { get; set; }

        public decimal? Weight { get; set; }
    }
}
