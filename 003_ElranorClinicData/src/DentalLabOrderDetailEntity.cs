/*
 * Maps a DL_LabOrderWorks row: one work line with price, count, discount, VAT and net amounts,
 * teeth codes and colour, linked to an order by OrderID.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("DL_LabOrderWorks")]
    public class DentalLabOrderDetailEntity
    {
        public int ID { get; set; }

        /// <summary>
        /// OrderID is a plain nullable int with no navigation property or relationship attribute in
        /// this class.
        /// </summary>
        public int? OrderID { get; set; }

        /// <summary>
        /// The amounts are stored exactly as assigned. Nothing here derives Total, Net, VatValue or
        /// TotalNoVAT from the other fields.
        /// </summary>
        public decimal? Price { get; set; }

        public decimal? Count { get; set; }

        public decimal? Total { get; set; }

        public decimal? Disc { get; set; }

        public decimal? DiscNet { get; set; }

        public decimal? Net { get; set; }

        public string Note { get; set; }

        /// <summary>
        /// UserName is capped at 50 characters, shorter than the 255 used by the other entities.
        /// </summary>
        [StringLength(50)]
        public string UserName { get; set; }

        public DateTime? DateTime { get; set; }

        public string WorkID { get; set; }

        public string Name { get; set; }

        public string TeethColor { get; set; }

        public string TeethCodes { get; set; }

        public decimal? VATPer { get; set; }

        public decimal? VatValue { get; set; }

        public decimal? TotalNoVAT { get; set; }

    }
}
