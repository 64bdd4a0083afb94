/*
 * Maps SpecialtieConsultants rows keyed by ID. It has three code columns capped at 255 characters
 * and nullable integers in Days and LimitNumbers.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("SpecialtieConsultants")]
    public class SpecialtieConsultantEntity
    {
        public int ID { get; set; }

        public int? SpecialtieID { get; set; }

        [StringLength(255)]
        public string InsuranceCompanyCode { get; set; }

        [StringLength(255)]
        public string Code { get; set; }

        [StringLength(255)]
        public string ReviewCode { get; set; }

        /// <summary>
        /// IsInsurance and Customize are nullable bits, so null is stored separately from false.
        /// </summary>
        public bool? IsInsurance { get; set; }

        public int? Days { get; set; }

        public int? LimitNumbers { get; set; }

        public bool? Customize { get; set; }
    }
}
