/*
 * Maps VisitType rows for Entity Framework, keyed by ID. Each row carries a nullable ParentID and
 * SpecializationID plus a set of nullable bool flags. A null flag is stored as a distinct value
 * from false, so any reader has to decide how to treat it.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("VisitType")]
    public class MedicalNoteTypeEntity
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string NameLatin { get; set; }
        public int? SpecializationID { get; set; }
        public int? ParentID { get; set; }
        public string Note { get; set; }
        public string DefaultData { get; set; }
        public bool? IsDisabled { get; set; }
        public bool? IsDirection { get; set; }
        public bool? IsForced { get; set; }
        public bool? IsMultiLine { get; set; }
        public bool? IsPreventUserFromEdit { get; set; }
        public bool? IsClearOldData { get; set; }
        public bool? IsDisabledNoteTemplte { get; set; }
        public bool? IsDisabledOldDataAsSource { get; set; }

        /// <summary>
        /// Stored as the SQL image type rather than the varbinary(max) that Entity Framework would
        /// pick for byte[].
        /// </summary>
        [Column(TypeName="image")]
        public byte[] Icon { get; set; }

        /// <summary>
        /// Sort is nullable, so ordering by it in SQL Server puts rows with a null Sort first.
        /// </summary>
        public int? Sort { get; set; }
    }
}
