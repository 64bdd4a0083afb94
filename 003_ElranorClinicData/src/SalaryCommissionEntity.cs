/*
 * Entity Framework maps each A1_SalaryCommission row to one instance: income, amount and
 * commission figures as decimals with an int type, tied to a salary by SalaryID.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_SalaryCommission")]
    public class SalaryCommissionEntity
    {
        public int ID { get; set; }
        public int? SalaryID { get; set; }
        public decimal? Income { get; set; }
        public decimal? Amount { get; set; }
        public decimal? Commission { get; set; }
        public int? Type { get; set; }



    }
}
