/*
 * Answers each member of the data contract for an unsupported row with a fixed value, usually a
 * new empty collection, null, empty text or false. The exceptions are IsValid, which returns true,
 * and Clone and SynchronizeWithProject, which return a shallow copy and the instance itself.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Core;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.UI;
using CYSADEX.Core.Model.Projects;

namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    /// <summary>
    /// The placeholder's methods: it is neither printed, saved nor selected, holds no accessories,
    /// properties or sub-items, and keeps no undo history.
    /// </summary>
    public partial class UnsupportedAccessoryData
    {
        /// <summary>
        /// The order code is ignored, and the instance stays as it was.
        /// </summary>
        public void Update(string orderCodeAsString)
        {
        }

        /// <summary>
        /// Each call builds a new empty dictionary, so a caller that adds to it changes nothing
        /// held here.
        /// </summary>
        public Dictionary<string, IProductData> GetCurrentVolatileProductSubItems() => new Dictionary<string, IProductData>();
        public bool IsPrintable() => false;
        public object GetPrintObject() => null;
        public object GetWizardPrintObject() => null;
        /// <summary>
        /// Unlike the other checks, this returns true, so the placeholder never counts as invalid.
        /// </summary>
        public bool IsValid() => true;
        public bool IsSelectable() => false;
        public bool IsSavable() => false;
        /// <summary>
        /// MemberwiseClone copies the fields shallowly, so fields of reference type are shared with
        /// the clone.
        /// </summary>
        public IData Clone() => (IData)MemberwiseClone();

        public void SynchronizeWithChild(IData child)
        {
        }

        public IEnumerable<Guid> GetDeletedSubItems() => new Guid[0];
        /// <summary>
        /// Returns false because the placeholder holds no sub ids that could be renamed.
        /// </summary>
        public bool NotifySubIdChanged(Guid guid, Guid guid1) => false;
        /// <summary>
        /// The given item is not read, and the same instance is returned rather than a copy.
        /// </summary>
        public IData SynchronizeWithProject(AbstractItem productData) => this;
        public List<string> ErpTechnicalData(string positionName) => new List<string>();
        public List<KeyValuePair<string, string>> ErpTechnicalLegend() => new List<KeyValuePair<string, string>>();
        public IAccessoryData GetAccessoryData() => null;
        public IVDIData GetVDIData() => null;
        public string GetProductDataText(bool html) => string.Empty;
        public IList<CYSADEX.Core.ITechnicalProperty> GetTechnicalProperties() => new List<CYSADEX.Core.ITechnicalProperty>();
        public bool Undo() => false;
        public bool Redo() => false;
    }
}
