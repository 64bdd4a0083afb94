/*
 * Entity Framework maps each A1_Salary row to one instance: one pay period for an employee or
 * doctor. It holds income and expense figures, a base salary with allowances and commission, a
 * total, increase and decrease amounts with notes, and a net figure. The class only stores these
 * values and computes none of them.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_Salary")]
    public class SalaryEntity
    {
        public int ID { get; set; }
        public int? ExpensesID { get; set; }
        /// <summary>
        /// Both period ends are stored as dates only, so any time of day is lost on save.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? StartDate { get; set; }
        [Column(TypeName = "date")]
        public DateTime? EndDate { get; set; }
        [StringLength(255)]
        public string EmpName { get; set; }
        [StringLength(255)]
        public string DrName { get; set; }
        /// <summary>
        /// Income1 and Expenses1 to Expenses4 are numbered figures. The class does not tie
        /// IncomeNet to them.
        /// </summary>
        public decimal? Income1 { get; set; }
        public decimal? Expenses1 { get; set; }
        public decimal? Expenses2 { get; set; }
        public decimal? Expenses3 { get; set; }
        public decimal? Expenses4 { get; set; }
        public decimal? IncomeNet { get; set; }
        public decimal? Salary { get; set; }
        public decimal? HousingAllowance { get; set; }
        public decimal? TransportationAllowance { get; set; }
        public decimal? OtherAllowance { get; set; }
        public decimal? Commission { get; set; }
        /// <summary>
        /// Stored rather than computed, so nothing here keeps SalaryTotal and SalaryNet in step
        /// with the figures above when those change.
        /// </summary>
        public decimal? SalaryTotal { get; set; }
        public decimal? SalaryIncrease { get; set; }
        public decimal? SalaryDecrease { get; set; }
        public string SalaryIncreaseNote { get; set; }
        public string SalaryDecreaseNote { get; set; }
        public decimal? SalaryNet { get; set; }
        /// <summary>
        /// Limited to 50 characters.
        /// </summary>
        [StringLength(50)]
        public string EmpType { get; set; }



    }
}
