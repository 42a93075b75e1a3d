/*
 * Holds the data of a product item behind IProductData, almost entirely as plain auto-properties
 * with no logic of their own. The constructor fixes the plug-in name. Most other values are set
 * and read by callers. A few members take no input: calculation is always reported as not needed,
 * and updating sub-items does nothing.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CYSADEX.Core;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.UI;
using CYSADEX.Core.Model.Projects;

namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    public partial class UnsupportedAccessoryData : IProductData
    {
        /// <summary>
        /// PlugInName has no setter, so this constructor is the only place in this file that gives
        /// it a value.
        /// </summary>
        public UnsupportedAccessoryData(string plugInName)
        {
            PlugInName = plugInName;
        }

        public Guid Id { get; set; }
        public string PlugInName { get; }

        public string Title { get; set; }
        public bool IsDirty { get; set; }
        /// <summary>
        /// Reads always return false and the setter discards its value, so callers cannot make this
        /// item request calculation.
        /// </summary>
        public bool NeedsCalculation {
            get => false;
            set { }
        }

        /// <summary>
        /// The body is empty, so calling it leaves both this object and the passed item unchanged.
        /// </summary>
        public void CreateOrUpdateProductSubItems(AbstractItem itm)
        {
        }

        public object WizardData { get; set; }

        public string IsConvertedFrom { get; set; }
        /// <summary>
        /// Nothing in this file assigns these get-only properties, so here they keep their type
        /// defaults, such as false, null or 0.
        /// </summary>
        public bool IsExportableToErp { get; }
        public string ErpKostenpositionsName { get; }
        public string ErpOrderCode { get; }
        public string ErpCategory { get; }
        public List<string> ErpTechnicalHeader { get; }
        public string PriceGroupInternalName { get; }
        public double PriceValue { get; }
        public TextRegion Region { get; }
        public string SpezialPriceGroup { get; set; }
        public string SpezialOrderCode { get; set; }
        public double SpezialPriceValue { get; set; }
        public int SpezialModificationFlag { get; set; }

        public int Quantity { get; set; }

        public event IProductData.AccessoriesChangedEventHandler AccessoriesChanged;

        public Dictionary<string, DataTable> ReportDataTables { get; set; }
        public string OrderCodePresentation { get; }
        public ICode Code { get; }
        public string ManufacturerInfoText { get; }
        public IPrice Price { get; set; }
        public bool CanShowPrices { get; set; }
        public bool CanShowActionBar { get; set; }
        public bool CanShowAccessoryControl { get; set; }
        public bool CanShowAccessories { get; }
        public Dictionary<string, IProductDataDetailReportPicture> ReportDataPictures { get; set; }
        public Dictionary<string, IProductDataDetailReportPictureTitle> ReportDataPictureTitles { get; set; }
        public Dictionary<string, object> ReportDataControl { get; set; }

        public bool HasPreliminaryText { get; }
        public string PreliminaryTextType { get; }
        public string PreliminaryText { get; }
        public bool HasAdditionalSite { get; }
        public string ReportText { get; }

        public bool DisableSpecificationText { get; set; }
        public string OrderDetailsHeadline { get; set; }

        public Guid AccessoryGroupId { get; set; }
        public Guid AccessoryId { get; set; }
        public string StandardVariant { get; set; }
        /// <summary>
        /// Like the other unassigned get-only flags, these three undo and redo values read false in
        /// this file.
        /// </summary>
        public bool SupportsUndoRedo { get; }
        public bool CanUndo { get; }
        public bool CanRedo { get; }
        public int QuantityFactor { get; set; }
    }
}
