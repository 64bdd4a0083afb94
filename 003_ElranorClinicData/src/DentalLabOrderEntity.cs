/*
 * Maps a DL_LabOrder row: an order with creation and delivery timestamps, patient, doctor and user
 * IDs stored beside their names, colour choices, lab name, order and invoice numbers, and receipt
 * details.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("DL_LabOrder")]
    public class DentalLabOrderEntity
    {
        public int ID { get; set; }

        public DateTime? DateTime { get; set; }

        /// <summary>
        /// DeliverDateTime and RecivedDate carry no date column type, so they keep the time of day.
        /// </summary>
        public DateTime? DeliverDateTime { get; set; }

        public int? UserID { get; set; }

        [StringLength(255)]
        public string UserName { get; set; }

        public int? PatID { get; set; }

        [StringLength(255)]
        public string PatName { get; set; }

        public int? DrID { get; set; }

        [StringLength(255)]
        public string DrName { get; set; }

        public string ColorChartType { get; set; }

        public string ColorType { get; set; }

        /// <summary>
        /// The lab is recorded only by its name string, capped at 255 characters, not by an ID.
        /// </summary>
        [StringLength(255)]
        public string LabName { get; set; }

        /// <summary>
        /// LabOrderNum is numeric and nullable, while LabInvoiceNum is free text.
        /// </summary>
        public int? LabOrderNum { get; set; }

        [StringLength(255)]
        public string LabInvoiceNum { get; set; }

        public string Note { get; set; }

        public DateTime? RecivedDate { get; set; }

        [StringLength(255)]
        public string RecivedUser { get; set; }

    }
}
