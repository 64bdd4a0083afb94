/*
 * Maps VisitInput rows: an ID key, two nullable integers and an uncapped text value in Txt.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("VisitInput")]
    public class MedicalNoteDetailEntity
    {
        public int ID { get; set; }
        public int? VisitID { get; set; }
        public int? VisitTypeID { get; set; }
        public string Txt { get; set; }
    }
}
