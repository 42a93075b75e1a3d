/*
 * Base for selectors that follow one current product. Assigning CurrentItem moves five
 * change-event subscriptions from the old product to the new one, and derived classes supply the
 * handlers and the Init logic. Helpers shared by subclasses read integer option values from a
 * product's order code and convert values between units with optional rounding. Dispose detaches
 * the handlers from the current item once, so the product's events no longer reference the
 * selector.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Definitions;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;

namespace CYSADEX.Business.Product
{
    public abstract class BusinessObjectSelectorBase : BusinessBase, IBusinessObjectSelectorBase
	{
        /// <summary>
        /// Raised through NotifyItemsChanged with EventArgs.Empty; the null-conditional call makes
        /// raising it without subscribers a no-op.
        /// </summary>
        public event EventHandler<EventArgs> ItemsChanged;
		protected void NotifyItemsChanged()
		{
			ItemsChanged?.Invoke(this, EventArgs.Empty);
		}

		private IProduct _CurrentItem;
		private bool _Disposed;

		protected BusinessObjectSelectorBase() { }

        /// <summary>
        /// Changing is announced before the swap and Changed after it. The old item's handlers are
        /// removed first, so reassigning the same item leaves each handler attached once rather
        /// than twice. The new value is dereferenced right away, so it must not be null.
        /// </summary>
        public virtual IProduct CurrentItem
        {
            get { return _CurrentItem; }
            set
            {
                NotifyPropertyChanging("CurrentItem");
                //Verknüpfung auflösen
                if (_CurrentItem != null)
                {
                    _CurrentItem.OrdercodeChanged -= _CurrentItem_OrdercodeChanged;
                    _CurrentItem.StrategyChanged -= _CurrentItem_StrategyChanged;
                    _CurrentItem.InputChanged -= _CurrentItem_InputChanged;
                    _CurrentItem.PropertyChanged -= _CurrentItem_PropertyChanged;
                    _CurrentItem.AccessoryChanged -= _CurrentItem_AccessoryChanged;
                }
                _CurrentItem = value;
                _CurrentItem.OrdercodeChanged += _CurrentItem_OrdercodeChanged;
                _CurrentItem.StrategyChanged += _CurrentItem_StrategyChanged;
                _CurrentItem.InputChanged += _CurrentItem_InputChanged;
                _CurrentItem.PropertyChanged += _CurrentItem_PropertyChanged;
                _CurrentItem.AccessoryChanged += _CurrentItem_AccessoryChanged;

                NotifyPropertyChanged("CurrentItem");
            }
        }
        protected abstract void _CurrentItem_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e);
        protected abstract void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e);
        protected abstract void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e);
        protected abstract void _CurrentItem_PropertyChanged(object sender, PropertyChangedEventArgs e);
        protected abstract void _CurrentItem_AccessoryChanged(object sender, EventArgs e);

        /// <summary>
        /// Derived classes bind the selector to a product here; the return value reports success.
        /// </summary>
        public abstract bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false);

        /// <summary>
        /// Collects the integer values of the option named by the discriminator's part and option
        /// keys, skipping dynamic and rejected signatures, then sorts them ascending; duplicates
        /// are kept.
        /// </summary>
        protected List<int> GetDimensionsAsInt(IProduct product,
        DiscriminatorOptionInteger discriminator, bool reduceView = false)
        {
            var ret = new List<int>();

            foreach (var sig in product.Ordercode.GetPart(discriminator.PartKey).GetOption(discriminator.OptionKey).GetSignatures())
            {
                //don't allow dynamic and rejected signatures here
                if (!sig.IsDynamic && sig.State != Core.Model.Enumeration.AccessStateSignature.REJECTED)
                {
                    // With reduceView the range is inclusive at both ends, because && binds
                    // tighter than ||: Min 100, Max 400 and values 500, 200, 100 give [100, 200].
                    if (!reduceView || sig.GetValue<int>() >= discriminator.MinValue && sig.GetValue<int>() <= discriminator.MaxValue)
                    {
                        ret.Add(sig.GetValue<int>());
                    }
                }
            }
            return ret.OrderBy(x => x).ToList();
        }

        /// <summary>
        /// "cfm" is mapped to "ft3/min" on both sides so either spelling compares equal. Identical
        /// units return the input without rounding; otherwise UnitsHelper converts and the adaption
        /// rounds, e.g. a converted 12.3 becomes 13 with Ceiling and 12 with Floor.
        /// </summary>
        protected double GetAdjustedValue(double value, string sourceUnit, string targetUnit,
            Adaption adaption)
        {
            sourceUnit = sourceUnit == "cfm" ? "ft3/min" : sourceUnit;
            targetUnit = targetUnit == "cfm" ? "ft3/min" : targetUnit;

            if (sourceUnit == targetUnit)
            {
                return value;
            }

            var size = UnitsHelper.Convert(value, sourceUnit, targetUnit);

            switch (adaption)
            {
                case (Adaption.Ceiling):
                    size = Math.Ceiling(size);
                    break;
                case (Adaption.Floor):
                    size = Math.Floor(size);
                    break;
                case (Adaption.None):
                    //nothing to do...
                    break;
                // Only reachable with a value cast outside the three named members.
                default:
                    throw new NotSupportedException();
            }
            return size;
        }

        protected enum Adaption { None, Ceiling, Floor }

        protected override void Dispose(bool disposing)
        {
            // The flag makes repeated Dispose calls return early, so handlers are not removed
            // twice and base.Dispose runs once.
            if (_Disposed) return;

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
