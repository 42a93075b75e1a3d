/*
 * Tracks one current product for a selector. Assigning CurrentItem moves five product-change
 * subscriptions from the old product to the new one and routes those events to abstract handlers
 * that each subclass supplies. Dispose removes the subscriptions again. Subclasses raise
 * ItemsChanged through NotifyItemsChanged, read sorted integer dimension values from an ordercode
 * option with GetDimensionsAsInt, and convert values between units with optional rounding through
 * GetAdjustedValue. ValidateAllProperties always reports no results.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Enumeration;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public abstract class BusinessObjectSelectorBase : BusinessBase, IBusinessObjectSelectorBase
    {
        /// <summary>
        /// Holds the product whose events are subscribed. It is null until CurrentItem is first
        /// set, and again after Dispose.
        /// </summary>
        private IProduct _CurrentItem;
        /// <summary>
        /// Makes Dispose run its work only once.
        /// </summary>
        private bool _Disposed;

        public event EventHandler<EventArgs> ItemsChanged;

        protected void NotifyItemsChanged()
        {
            ItemsChanged?.Invoke(this, EventArgs.Empty);
        }

        protected abstract void _CurrentItem_OrdercodeChanged(object sender, Core.OrderCodeChangedEventArgs e);

        protected abstract void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e);

        protected abstract void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e);

        protected abstract void _CurrentItem_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e);

        protected abstract void _CurrentItem_AccessoryChanged(object sender, EventArgs e);

        public abstract bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false, bool isOpenedFromProductTree = false);

        public override IList<ValidationResult> ValidateAllProperties() => new List<ValidationResult>();

        public virtual IProduct CurrentItem
        {
            get { return this._CurrentItem; }
            set
            {
                this.NotifyPropertyChanging("CurrentItem");
                // Unsubscribe from the previous product before switching. Otherwise it would keep
                // calling into this selector, and its event lists would keep the selector
                // reachable.
                if (this._CurrentItem != null)
                {
                    this._CurrentItem.OrdercodeChanged -= _CurrentItem_OrdercodeChanged;
                    this._CurrentItem.StrategyChanged -= this._CurrentItem_StrategyChanged;
                    this._CurrentItem.InputChanged -= this._CurrentItem_InputChanged;
                    this._CurrentItem.PropertyChanged -= this._CurrentItem_PropertyChanged;
                    this._CurrentItem.AccessoryChanged -= this._CurrentItem_AccessoryChanged;
                }
                this._CurrentItem = value;
                // The new value is subscribed directly, so it is expected to be a product and not
                // null.
                this._CurrentItem.OrdercodeChanged += _CurrentItem_OrdercodeChanged;
                this._CurrentItem.StrategyChanged += this._CurrentItem_StrategyChanged;
                this._CurrentItem.InputChanged += this._CurrentItem_InputChanged;
                this._CurrentItem.PropertyChanged += this._CurrentItem_PropertyChanged;
                this._CurrentItem.AccessoryChanged += this._CurrentItem_AccessoryChanged;
                this.NotifyPropertyChanged("CurrentItem");
            }
        }

        /// <summary>
        /// Walks the signatures of the option found by the discriminator's part and option keys. It
        /// skips dynamic signatures and those in state NotExist. With reduceView, it also drops
        /// values outside MinValue..MaxValue, both ends inclusive. The result is ascending and
        /// keeps duplicates. Example: signatures 40, 10, 25 with range 10–30 give [10, 25].
        /// </summary>
        protected List<int> GetDimensionsAsInt(IProduct product, DiscriminatorOptionInteger discriminator, bool reduceView = false)
        {
            var values = new List<int>();
            foreach (var dim in product.Ordercode.GetPart(discriminator.PartKey).GetOption(discriminator.OptionKey).GetSignatures())
            {
                if (dim.IsDynamic || dim.State == AccessStateSignature.NotExist)
                {
                    continue;
                }

                if (reduceView)
                {
                    if (dim.GetValue<int>() < discriminator.MinValue || dim.GetValue<int>() > discriminator.MaxValue)
                    {
                        continue;
                    }
                }

                values.Add(dim.GetValue<int>());
            }

            return values.OrderBy(x => x).ToList();
        }

        protected enum Adaption
        {
            None, Ceiling, Floor
        }

        /// <summary>
        /// Maps "cfm" to "ft3/min" on both sides before comparing, so the two names count as the
        /// same unit. Equal units return the value untouched, with no rounding even if Ceiling or
        /// Floor is asked. Otherwise UnitsHelper converts the value and the result is rounded as
        /// requested. Example: a converted 12.3 becomes 13 with Ceiling and 12 with Floor.
        /// </summary>
        protected double GetAdjustedValue(double value, string sourceUnit, string targetUnit, Adaption adaption)
        {
            sourceUnit = sourceUnit == "cfm" ? "ft3/min" : sourceUnit;
            targetUnit = targetUnit == "cfm" ? "ft3/min" : targetUnit;
            if (sourceUnit == targetUnit)
            {
                return value;
            }

            var val = UnitsHelper.Convert(value, sourceUnit, targetUnit);

            switch (adaption)
            {
                case Adaption.Ceiling:
                    val = Math.Ceiling(val);
                    break;
                case Adaption.Floor:
                    val = Math.Floor(val);
                    break;
                case Adaption.None:
                    break;
                // Reached only by an int cast to Adaption outside its three named values.
                default:
                    throw new NotSupportedException();
            }

            return val;
        }

        /// <summary>
        /// Repeated calls return early. On explicit disposal it detaches the same five handlers the
        /// setter attaches and clears the product. base.Dispose always runs last.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (_Disposed)
            {
                return;
            }
            // When disposing is false, the product is not touched, following the standard dispose
            // pattern for finalizer calls.
            if (disposing && _CurrentItem != null)
            {
                _CurrentItem.OrdercodeChanged -= _CurrentItem_OrdercodeChanged;
                _CurrentItem.StrategyChanged -= _CurrentItem_StrategyChanged;
                _CurrentItem.InputChanged -= _CurrentItem_InputChanged;
                _CurrentItem.PropertyChanged -= _CurrentItem_PropertyChanged;
                _CurrentItem.AccessoryChanged -= _CurrentItem_AccessoryChanged;
                _CurrentItem = null;
            }
            _Disposed = true;
            base.Dispose(disposing);
        }
    }
}
