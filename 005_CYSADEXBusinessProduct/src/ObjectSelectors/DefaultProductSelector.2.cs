/*
 * Supplies the plain product selector, which reacts to no product events and whose Init only binds
 * the product and clears UI locks and validation flags, plus a small holder that describes one
 * list column by property id, name and source.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System;
    using System.Linq;
    using System.ComponentModel;
    using System.Collections.Generic;

    using CYSADEX.Core;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.Model.IOC;

	internal class DefaultProductSelector : BusinessObjectSelectorBase, IDefaultProductSelector
    {
        #region OBJEKT-EVENT-HANDLING
        /// <summary>
        /// Empty handlers: this selector holds no state besides CurrentItem that would need
        /// refreshing when the product changes.
        /// </summary>
        protected override void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e) { }
        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e) { }
        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e) { }
        protected override void _CurrentItem_PropertyChanged(object sender, PropertyChangedEventArgs e) { }
        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e) { }
        #endregion

        #region METHODEN
        /// <summary>
        /// Assigning CurrentItem attaches the event handlers first; then LockUi is cleared on every
        /// option of every part and ValidationSupendend on every property of each input property
        /// set. legacySettings and forceUpdate are not read, and the result is always true.
        /// </summary>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false)
        {
            CurrentItem = business;
            CurrentItem.Ordercode.GetParts().SelectMany(p => p.GetOptions()).ToList().ForEach(o => o.LockUi = false);
            foreach (var tps in CurrentItem.TechnicalPropertySetsInput)
            {
                foreach (var tp in tps.Properties)
                {
                    tp.ValidationSupendend = false;
                }
            }

            return true;
        }
        #endregion
    }

    // Datenhaltungsobjekt für den ProductSelector
    public class ListColumnInfo
    {
        public Guid _propertyId;
        public string _name;
        public CYSADEX.Common.Enums.TechnicalPropertyTarget _source;

        #region CTOR / DTOR
        /// <summary>
        /// The source defaults to Undefined when not given; the read-only properties return the
        /// fields set here.
        /// </summary>
        public ListColumnInfo(Guid propertyId, string name, CYSADEX.Common.Enums.TechnicalPropertyTarget source = CYSADEX.Common.Enums.TechnicalPropertyTarget.Undefined)
        {
            _propertyId = propertyId; _name = name; _source = source;
        }
        #endregion

        #region PROPERTIES
        public Guid PropertyId { get { return _propertyId; } }

        public string Name { get { return _name; } }

        public CYSADEX.Common.Enums.TechnicalPropertyTarget Source { get { return _source; } }
        #endregion
    }
}
