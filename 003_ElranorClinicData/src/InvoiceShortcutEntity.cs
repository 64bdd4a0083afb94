/*
 * Entity Framework maps each A1_QucikInvoice row to one instance: a named shortcut for a user and
 * location, holding a WorksId string and a level.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_QucikInvoice")]
    public class InvoiceShortcutEntity
    {
        public int ID { get; set; }
        public int? UserID { get; set; }
        [StringLength(50)]
        public string Location { get; set; }
        /// <summary>
        /// No length attribute, so it maps to an unbounded text column. Name, Location and Level
        /// are capped at 50.
        /// </summary>
        public string WorksId { get; set; }
        [StringLength(50)]
        public string Name { get; set; }
        [StringLength(50)]
        public string Level { get; set; }



    }
}
