/*
 * Entity Framework maps each A1_Works row to one instance. An item can be a stock product, a
 * service, a drug, an analysis, an X-ray or a dental lab item, and boolean flags select which
 * apply. The row also carries price bounds, costs, default discounts, stock counts with low and
 * high limits, visibility switches and drug information text. Most fields are nullable and
 * unbounded, so reading code must handle null for both flags and numbers. Pricing elsewhere is
 * keyed by Code (ItemCustomPriceEntity.WorkCode) or by ID (ItemCustomSourceCodeEntity.WorkID).
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;


namespace Elranor.Clinic.Data
{
    [Table("A1_Works")]
    public class ItemEntity
    {
        /// <summary>
        /// Key by naming convention, generated by the store on insert.
        /// </summary>
        public int ID { get; set; }
        /// <summary>
        /// Indexed and limited to 255 characters, so lookups by item code use the index.
        /// </summary>
        [Index("IX_A1_Works_Code")]
        [StringLength(255)]
        public string Code { get; set; }
        public string Name { get; set; }
        public string Group { get; set; }
        public string GroupCode { get; set; }
        /// <summary>
        /// Price bounds and costs are decimal, while InvoiceDetailEntity copies prices as double.
        /// Moving a value between them needs an explicit cast.
        /// </summary>
        public decimal? LowerPrice { get; set; }
        public decimal? UpperPrice { get; set; }
        public decimal? OriginalCost { get; set; }
        public decimal? OriginalOriginalCost { get; set; }
        public decimal? CustCost { get; set; }
        /// <summary>
        /// An int, so only whole discount values fit.
        /// </summary>
        public int? InsureanceDisc { get; set; }
        [StringLength(50)]
        public string Unit { get; set; }
        [StringLength(255)]
        public string LocalBarCode { get; set; }
        [StringLength(255)]
        public string SourceBarCode { get; set; }
        /// <summary>
        /// Unbounded text, like most string fields here that lack a StringLength.
        /// </summary>
        public string Source_Copmany { get; set; }
        /// <summary>
        /// Each bool? flag has three states. A test like IsExpiredDate == true treats null the same
        /// as false.
        /// </summary>
        public bool? IsExpiredDate { get; set; }
        public decimal? DefaultCountBuy { get; set; }
        public decimal? DefaultCountVendor { get; set; }
        public decimal? DefaultDicount { get; set; }
        public decimal? DefaultDicountMoney { get; set; }
        public bool? DefaultDicountMoneyEnb { get; set; }
        public bool? IsService { get; set; }
        /// <summary>
        /// Stock count is decimal, so it can hold fractional quantities.
        /// </summary>
        public decimal? CountInStore { get; set; }
        public decimal? LowerCountStore { get; set; }
        public decimal? UpperCountStore { get; set; }
        public decimal? Price { get; set; }
        public bool? SendSmsForLowCount { get; set; }
        public bool? Disabled { get; set; }
        public bool? IsHidePrush { get; set; }
        public bool? IsHideSell { get; set; }
        public bool? IsHideStore { get; set; }
        /// <summary>
        /// A separate integer number with its own index, apart from the text Code.
        /// </summary>
        [Index("IX_A1_Works_Number")]
        public int? Number { get; set; }
        public bool? IsDisableDiscout { get; set; }
        /// <summary>
        /// Despite the Is prefix, this and the other Is-named string fields hold text that goes
        /// with a flag, not a boolean. Here it pairs with IsDisableDiscout.
        /// </summary>
        public string IsDisableDiscoutExpetedUsers { get; set; }
        public bool? IsLocalProductEnb { get; set; }
        public string IsLocalProductWorks { get; set; }
        public string Note { get; set; }
        public bool? IsDisableFractures { get; set; }
        public bool? IsAnalysesEnb { get; set; }
        /// <summary>
        /// Text that goes with the IsAnalysesEnb flag. IsAnalysesRefranceValue,
        /// IsAnalysesCustomProValue and IsAnalysesDefaultValue are text as well.
        /// </summary>
        public string IsAnalysesDataSource { get; set; }
        public string IsAnalysesRefranceValue { get; set; }
        public bool? IsInsurance { get; set; }
        public bool? IsCustomPrice { get; set; }
        public bool? IsAnalysesCustomProEnb { get; set; }
        public string IsAnalysesCustomProValue { get; set; }
        public bool? IsDrug { get; set; }
        public string DrugForm { get; set; }
        public string DrugComposition { get; set; }
        public string DrugUsedFor { get; set; }
        public string DrugManufacturer { get; set; }
        public string DrugDose { get; set; }
        public string DrugMechanism { get; set; }
        public string DrugSideEffects { get; set; }
        public string DrugWarning { get; set; }
        public string DrugRadyNote { get; set; }
        public string DrugOtherInfo { get; set; }
        public bool? IsXray { get; set; }
        public string IsAnalysesDefaultValue { get; set; }
        public bool? IsAnalysesSingleInput { get; set; }
        public decimal? MinCharge { get; set; }
        public bool? IsDentalLab { get; set; }
        /// <summary>
        /// Capped at 255 characters, while InvoiceDetailEntity.ICD10 allows 555.
        /// </summary>
        [StringLength(255)]
        public string ICD10 { get; set; }
        public bool? IsInsuranceNeedApproved { get; set; }
        public int? CountInBox { get; set; }
        public bool? ShowCashEvenInsurance { get; set; }
        /// <summary>
        /// Nullable int. The class sets no allowed range.
        /// </summary>
        public int? DrugSeverityDegree { get; set; }
        public bool? DrugIsMedSimilarity { get; set; }
        /// <summary>
        /// Limited to 50 characters.
        /// </summary>
        [StringLength(50)]
        public string StoreShelfCode { get; set; }


    }
}
