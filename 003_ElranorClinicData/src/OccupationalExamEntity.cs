/*
 * Maps OccupationalExam rows keyed by ID. Exam data is held as free text in three uncapped
 * columns, alongside the capped Divison and PhysicianName.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("OccupationalExam")]
    public class OccupationalExamEntity
    {
        public int ID { get; set; }
        /// <summary>
        /// DateTime has no date type override, so it keeps the time of day; the property has the
        /// same name as the System.DateTime type.
        /// </summary>
        public DateTime? DateTime { get; set; }
        public int? CustID { get; set; }
        public string PhysicianData { get; set; }
        public string XRayData { get; set; }
        public string LabData { get; set; }
        [StringLength(255)]
        public string Divison { get; set; }
        [StringLength(255)]
        public string PhysicianName { get; set; }
        public string Comment { get; set; }
    }
}
