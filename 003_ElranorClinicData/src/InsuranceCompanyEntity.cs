/*
 * Maps an Insurance_Company row with codes, names, a comment, a disabled flag, category codes, a
 * provider code, an offer flag and two export format strings.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace Elranor.Clinic.Data
{
    [Table("Insurance_Company")]
    public class InsuranceCompanyEntity
    {
        public int ID { get; set; }

        /// <summary>
        /// Code is capped at 100 characters because SQL Server cannot use a max-length column as an
        /// index key. The index is not unique, so duplicate codes are allowed.
        /// </summary>
        [Index("IX_Insurance_Company_Code")]
        [StringLength(100)]
        public string Code { get; set; }

        /// <summary>
        /// ParentCode uses the same 100-character cap as Code.
        /// </summary>
        [StringLength(100)]
        public string ParentCode { get; set; }

        public string Name { get; set; }

        public string LatinName { get; set; }

        public string Comment { get; set; }

        public bool? Disabled { get; set; }

        /// <summary>
        /// SellCatCodes has no length limit, unlike the 255-character ProviderCode and format
        /// fields.
        /// </summary>
        public string SellCatCodes { get; set; }

        [StringLength(255)]
        public string ProviderCode { get; set; }

        public bool? IsOfferCompany { get; set; }

        [StringLength(255)]
        public string ExportWorkFileFormat { get; set; }

        [StringLength(255)]
        public string ExportWorkFolderFormat { get; set; }

    }
}
