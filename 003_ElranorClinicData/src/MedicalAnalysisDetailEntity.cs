/*
 * Maps rows of VisitAnalysesResult for Entity Framework, keyed by ID. Every column except ID is
 * nullable. None of the string columns carries a length cap, so each maps to nvarchar(max).
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace Elranor.Clinic.Data
{
    [Table("VisitAnalysesResult")]
    public class MedicalAnalysisDetailEntity
    {
        /// <summary>
        /// Entity Framework creates rows through a parameterless constructor; this one is declared
        /// explicitly and does nothing else.
        /// </summary>
        public MedicalAnalysisDetailEntity()
        { }

        public int ID { get; set; }

        public int? VisitAnalysesID { get; set; }

        public string Code { get; set; }

        public string Data { get; set; }

        public string LastResult { get; set; }

        public bool? IsHide { get; set; }

        /// <summary>
        /// Date keeps only the calendar date; the time of day is held separately in Time.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        public TimeSpan? Time { get; set; }

        public string UserName { get; set; }

        public string Name { get; set; }

        public string Parent { get; set; }

        public String RV { get; set; }

        public string Unit { get; set; }

        public string WorkCode { get; set; }

        /// <summary>
        /// ImageIndex is a nullable byte, so any stored value must fall between 0 and 255.
        /// </summary>
        public byte? ImageIndex { get; set; }

        public string PropertyGroup { get; set; }

        public int? OrderID { get; set; }

        public int? Sort { get; set; }
    }
}
