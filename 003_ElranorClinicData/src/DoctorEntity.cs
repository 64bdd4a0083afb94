/*
 * Maps a Drs row: personal and contact details, salary and revenue settings, images, appointment
 * and SMS options, role flags and consultation limits. All value-type columns are nullable, and
 * most strings have no length limit, so they map to max-length columns. Three byte-array columns
 * use the SQL Server image type.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Drs")]
    public class DoctorEntity
    {
        /// <summary>
        /// [Key] is required because DrID does not match Entity Framework's ID or
        /// class-name-plus-ID key convention.
        /// </summary>
        [Key]
        public int DrID { get; set; }

        public string DrNmae { get; set; }

        public string DrNmaeLatin { get; set; }

        public string DrJob { get; set; }

        public string DrPhone { get; set; }

        public string DrAddress { get; set; }

        public string DrGender { get; set; }

        public string DrNat { get; set; }

        public string DrFacbook { get; set; }

        public string DrMail { get; set; }

        /// <summary>
        /// Stored as a SQL date, so the time part of a birthday is dropped.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? DrBirthDay { get; set; }

        public string DrIDentity { get; set; }

        /// <summary>
        /// Salary, revenue and percent columns are nullable decimals, and nothing here checks their
        /// range.
        /// </summary>
        public decimal? DrSalary { get; set; }

        public decimal? DrMonthlyRevenue1 { get; set; }

        public decimal? DrMonthlyRevenue2 { get; set; }

        public decimal? DrMonthlyRevenuePrecent1 { get; set; }

        public decimal? DrMonthlyRevenuePrecent2 { get; set; }

        public decimal? DrAnalysisRevenue { get; set; }

        public decimal? DrAnalysisPercent { get; set; }

        public string DrClinicNum { get; set; }

        public string DrComment { get; set; }

        /// <summary>
        /// AImage, BigImage and Stamp are image-typed blobs. Materializing a full DoctorEntity
        /// reads them too, so queries that need only text fields should project them away.
        /// </summary>
        [Column(TypeName = "image")]
        public byte[] AImage { get; set; }

        [Column(TypeName = "image")]
        public byte[] BigImage { get; set; }

        public int? AColor { get; set; }

        public string ASharedID { get; set; }

        public bool? ADefultDateEnab { get; set; }

        /// <summary>
        /// Unlike DrBirthDay, ADefultTime is a full datetime, so both its date and its time are
        /// kept.
        /// </summary>
        public DateTime? ADefultTime { get; set; }

        public bool? MedicalManager { get; set; }

        public int? FileStatus { get; set; }

        public string Specialization { get; set; }

        public bool? IsLAbManager { get; set; }

        /// <summary>
        /// ConsultCodes and ReviewCodes share one 255-character cap, so a longer code list fails
        /// validation.
        /// </summary>
        [StringLength(255)]
        public string ConsultCodes { get; set; }

        [StringLength(255)]
        public string ReviewCodes { get; set; }

        public int? ConsultDays { get; set; }

        public int? ConsultLimitNumbers { get; set; }

        public bool? IsDisableAppointment { get; set; }

        public int? WaitingMinutes { get; set; }

        public int? Order1 { get; set; }

        public bool? IsXrayManager { get; set; }

        public bool? ReciveAppSMSReminder { get; set; }

        public int? SpecialtieID { get; set; }

        public int? EmpID { get; set; }

        public bool? ReciveAppSMSConf { get; set; }

        /// <summary>
        /// SCHSNumber allows 400 characters, while AllowedAppointmentUsers has no limit.
        /// </summary>
        [StringLength(400)]
        public string SCHSNumber { get; set; }

        public string AllowedAppointmentUsers { get; set; }

        public bool? IsDentist { get; set; }

        public int? MinAppDurationMinute { get; set; }

        [Column(TypeName = "image")]
        public byte[] Stamp { get; set; }

    }
}
