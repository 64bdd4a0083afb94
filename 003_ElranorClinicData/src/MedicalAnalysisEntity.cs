/*
 * Maps VisitAnalysesData rows, keyed by ID by convention. Only OrderID is indexed, so rows for one
 * OrderID can be found without a scan. Type and LastEditUser have length caps, while the other
 * strings become nvarchar(max).
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace Elranor.Clinic.Data
{
    [Table("VisitAnalysesData")]
    public class MedicalAnalysisEntity
    {
        public MedicalAnalysisEntity()
        {}

        public int ID { get; set; }

        public int? PatID { get; set; }

        public string PatName { get; set; }

        /// <summary>
        /// RegDate keeps only the date; the registration time is held separately in RegTime as a
        /// SQL time value.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? RegDate { get; set; }

        public TimeSpan? RegTime { get; set; }

        public string RegUserName { get; set; }

        public string ReqNote { get; set; }

        public bool? ResultTakenEnb { get; set; }

        public string ResultNote { get; set; }

        public string Data { get; set; }

        [StringLength(50)]
        public string Type { get; set; }

        public string TheSample { get; set; }

        public string SadatTaken { get; set; }

        public string DrManager { get; set; }

        public string OutLab { get; set; }

        /// <summary>
        /// The index is given no order argument, so it covers this single column.
        /// </summary>
        [Index("IX_VisitAnalysesData_OrderID")]
        public int? OrderID { get; set; }

        [StringLength(255)]
        public string LastEditUser { get; set; }
    }
}
