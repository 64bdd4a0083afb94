/*
 * Maps VisitList rows, keyed by ID. Its two binary images are stored in the SQL image type.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("VisitList")]
    public class MedicalNoteGroupEntity
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string LatinName { get; set; }
        public string Note { get; set; }

        /// <summary>
        /// The image type is set explicitly because Entity Framework would otherwise map byte[] to
        /// varbinary(max).
        /// </summary>
        [Column(TypeName="image")]
        public byte[] Icon { get; set; }

        public string Specialization { get; set; }
        public bool? Disabled { get; set; }

        [Column(TypeName="image")]
        public byte[] PaintingImage { get; set; }

        public int? PaintingImageMode { get; set; }
        public int? PaintingImageFontSize { get; set; }

    }
}
