/*
 * Maps a CustomerNote row with a title, free-text comment, customer ID and name, author and
 * timestamp.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("CustomerNote")]
    public class CustomerNoteEntity
    {
        public int ID { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        /// <summary>
        /// Disabled is nullable, so null is a third state apart from false and readers must decide
        /// how to treat it.
        /// </summary>
        public bool? Disabled { get; set; }

        [StringLength(255)]
        public string Titile { get; set; }

        /// <summary>
        /// Comment has no length limit, so it maps to a max-length column.
        /// </summary>
        public string Comment { get; set; }

        public int? CustID { get; set; }

        [StringLength(255)]
        public string CustName { get; set; }

        public DateTime? DateTime { get; set; }

    }
}
