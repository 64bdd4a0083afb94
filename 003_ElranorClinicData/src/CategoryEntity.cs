/*
 * Maps A1_Categorys rows: an integer ID, text columns such as Name, Code, Parent and RootParent, a
 * nullable Sort number, and nullable bool flags. Each flag can be true, false or unset.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("A1_Categorys")]
    public class CategoryEntity
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string Parent { get; set; }
        public bool? IsService { get; set; }
        public string Code { get; set; }
        public bool? IsAnalyses { get; set; }
        public string CodeLink { get; set; }
        public bool? IsInsurance { get; set; }
        public bool? IsDrug { get; set; }
        public string RootParent { get; set; }
        public bool? IsHidePrush { get; set; }
        public bool? IsHideSell { get; set; }
        public int? Sort { get; set; }
        public string Specialties { get; set; }
        public bool? ShowCashEvenInsurance { get; set; }
    }
}
