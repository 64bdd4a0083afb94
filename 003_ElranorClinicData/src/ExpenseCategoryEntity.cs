/*
 * Maps A1_ExpensesCatag rows, each a name with a Parent held as text rather than an integer.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("A1_ExpensesCatag")]
    public class ExpenseCategoryEntity
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string Parent { get; set; }
    }
}
