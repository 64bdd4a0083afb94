/*
 * Entity Framework maps each instance to one MedicalEmpExamination row, keyed by ID. The row links
 * a user and a patient by number and also keeps the doctor and patient names as text. It holds
 * free-text Data, a fitness flag and its cause, and two Against entries, each with text, a
 * date-only date and a done flag. It also holds sample details.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("MedicalEmpExamination")]
    public class MedicalExaminationEntity
    {
        public Int32 ID { get; set; }
        /// <summary>
        /// DateTime and SampleDate use the default column type and keep the time of day, unlike the
        /// Against dates, which are stored as date only.
        /// </summary>
        public DateTime? DateTime { get; set; }
        public Int32? UserID { get; set; }
        [StringLength(255)]
        public String DrName { get; set; }
        public Int32? PatID { get; set; }
        [StringLength(255)]
        public String PatName { get; set; }
        public String Data { get; set; }
        public Boolean? NotMedicallyfitEnb { get; set; }
        public String NotMedicallyfitCause { get; set; }
        public String AgainstSchizophrenia { get; set; }
        [Column(TypeName="date")]
        public DateTime? AgainstSchizophreniaDate { get; set; }
        public Boolean? AgainstSchizophreniaDone { get; set; }
        public String AgainstTyphoid { get; set; }
        [Column(TypeName="date")]
        public DateTime? AgainstTyphoidDate { get; set; }
        public Boolean? AgainstTyphoidDone { get; set; }
        public Boolean? HideMedicalSector { get; set; }
        public String Other { get; set; }
        [StringLength(255)]
        public String SampleLaboratory { get; set; }
        [StringLength(255)]
        public String SampleXRay { get; set; }
        public DateTime? SampleDate { get; set; }
    }
}
