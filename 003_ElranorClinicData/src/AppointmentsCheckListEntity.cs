/*
 * Maps the AppointmentsCheckList table, keyed by ID by convention. CustID, SpecialtieID and AppID
 * are bare nullable integers with no navigation properties, so the model enforces no link to the
 * rows they name.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("AppointmentsCheckList")]
    public class AppointmentsCheckListEntity
    {
        public int ID { get; set; }

        public int? CustID { get; set; }

        public DateTime? DateTime { get; set; }

        public string Note { get; set; }

        public int? SpecialtieID { get; set; }

        public bool? Done { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        public int? Number { get; set; }

        public int? AppID { get; set; }
    }
}
