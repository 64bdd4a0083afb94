/*
 * Maps MedicRep rows for Entity Framework, keyed by ID. It is a wide, flat record that uses
 * numbered groups of columns (CB1–CB12, Txt1–Txt10, D1–D5) instead of child rows. The composite
 * index IX_MedicRep_AppWait orders PatID, Date, time, Dr. Because Dr is a string, its
 * 255-character cap is what lets SQL Server accept it as an index key. Every DateTime column here
 * maps to SQL date, so none keeps a time of day; the only time value is the TimeSpan time.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace Elranor.Clinic.Data
{
    [Table("MedicRep")]
    public class MedicalReportEntity
    {
        public int ID { get; set; }

        [Index("IX_MedicRep_AppWait", 1)]
        public int? PatID { get; set; }

        [StringLength(255)]
        public string PatName { get; set; }
        
        [Index("IX_MedicRep_AppWait", 2)]
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }
        
        /// <summary>
        /// The lowercase name gives a column named time, since Entity Framework takes column names
        /// from property names unless told otherwise.
        /// </summary>
        [Index("IX_MedicRep_AppWait", 3)]
        public TimeSpan? time { get; set; }

        [StringLength(255)]
        public string User { get; set; }

        [StringLength(255)]
        public string Destination { get; set; }

        public string Descryption { get; set; }

        public string Needed { get; set; }
        
        /// <summary>
        /// Without StringLength this would be nvarchar(max), which SQL Server refuses as an index
        /// key, so the cap must stay while Dr is in the index.
        /// </summary>
        [Index("IX_MedicRep_AppWait", 4)]
        [StringLength(255)]
        public string Dr { get; set; }

        [StringLength(255)]
        public string ManagDr { get; set; }

        public string FinalAproval { get; set; }

        [StringLength(255)]
        public string Gender { get; set; }

        [StringLength(255)]
        public string Nat { get; set; }

        [Column(TypeName = "date")]
        public DateTime? Birthday { get; set; }

        [StringLength(255)]
        public string Job { get; set; }

        [StringLength(255)]
        public string JobSource { get; set; }

        [Column(TypeName = "date")]
        public DateTime? VisitDate { get; set; }

        [Column(TypeName = "date")]
        public DateTime? EntreDate { get; set; }

        [Column(TypeName = "date")]
        public DateTime? ExitDate { get; set; }

        /// <summary>
        /// CB1 through CB12 map to nullable bit columns, so each can hold true, false or null.
        /// </summary>
        public bool? CB1 { get; set; }

        public bool? CB2 { get; set; }

        public bool? CB3 { get; set; }

        public bool? CB4 { get; set; }

        public bool? CB5 { get; set; }

        public bool? CB6 { get; set; }

        public bool? CB7 { get; set; }

        public bool? CB8 { get; set; }

        public bool? CB9 { get; set; }

        public bool? CB10 { get; set; }

        public bool? CB11 { get; set; }

        public bool? CB12 { get; set; }

        [Column(TypeName = "date")]
        public DateTime? VecationSDate { get; set; }

        [Column(TypeName = "date")]
        public DateTime? VecationEDate { get; set; }

        [StringLength(255)]
        public string VecationDurationW { get; set; }

        /// <summary>
        /// VecationDurationN is capped at 10 characters, so a longer value fails Entity Framework
        /// validation when saved.
        /// </summary>
        [StringLength(10)]
        public string VecationDurationN { get; set; }

        [Column(TypeName = "date")]
        public DateTime? FinalRepDate { get; set; }

        [StringLength(255)]
        public string FinalRepUser { get; set; }

        [StringLength(255)]
        public string FinalRepManager { get; set; }

        [StringLength(255)]
        public string Txt1 { get; set; }

        [StringLength(255)]
        public string Txt2 { get; set; }

        [StringLength(255)]
        public string Txt3 { get; set; }

        [StringLength(255)]
        public string Txt4 { get; set; }

        [StringLength(255)]
        public string Txt5 { get; set; }

        /// <summary>
        /// Txt1 to Txt5 are capped at 255 characters, while Txt6 to Txt10 have no cap and map to
        /// nvarchar(max).
        /// </summary>
        public string Txt6 { get; set; }

        public string Txt7 { get; set; }

        public string Txt8 { get; set; }

        public string Txt9 { get; set; }

        public string Txt10 { get; set; }

        [StringLength(255)]
        public string ReferralNo { get; set; }

        [Column(TypeName = "date")]
        public DateTime? ReferralDate { get; set; }
        /// <summary>
        /// D1 through D5 are date-only columns, like the other dates in this entity.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? D1 { get; set; }
        [Column(TypeName = "date")]
        public DateTime? D2 { get; set; }
        [Column(TypeName = "date")]
        public DateTime? D3 { get; set; }
        [Column(TypeName = "date")]
        public DateTime? D4 { get; set; }
        [Column(TypeName = "date")]
        public DateTime? D5 { get; set; }


        public bool? ISWrittenFinal { get; set; }
    }
}
