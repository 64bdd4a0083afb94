/*
 * Maps a DL_LabNames row with a name, contact details, technician and delegate contacts, VAT
 * number, note and two flags. Date and time are kept in separate columns. Strings marked
 * StringLength are capped at 255 characters. Adress, Note, WebSite and VATNumber have no limit, so
 * they become max-length columns.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("DL_LabNames")]
    public class DentalLabEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string Name { get; set; }

        /// <summary>
        /// The date column drops any time of day, which is why the lowercase time property holds a
        /// TimeSpan of its own.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? Date { get; set; }

        public TimeSpan? time { get; set; }

        public string Adress { get; set; }

        [StringLength(255)]
        public string Phone { get; set; }

        [StringLength(255)]
        public string Mobile { get; set; }

        [StringLength(255)]
        public string Fax { get; set; }

        [StringLength(255)]
        public string Nat { get; set; }

        [StringLength(255)]
        public string PersonalIdentity { get; set; }

        [StringLength(255)]
        public string Email { get; set; }

        public string Note { get; set; }

        [StringLength(255)]
        public string User { get; set; }

        [StringLength(255)]
        public string City { get; set; }

        /// <summary>
        /// Both flags are nullable, so a null value differs from false and callers must choose a
        /// default for it.
        /// </summary>
        public bool? IsDisabled { get; set; }

        public bool? IsAutoOrderNumbering { get; set; }

        public string WebSite { get; set; }

        [StringLength(255)]
        public string TechnicianName { get; set; }

        [StringLength(255)]
        public string TechnicianMobile { get; set; }

        [StringLength(255)]
        public string DelegateName { get; set; }

        [StringLength(255)]
        public string DelegateMobile { get; set; }

        public string VATNumber { get; set; }

    }
}
