/*
 * Binds a product without reacting to any of its change events, because all five handlers are
 * empty. Init assigns the product as CurrentItem, clears LockUi on every option of every ordercode
 * part, sets ValidationSupendend to false on every input technical property, and returns true.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Extensions;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    class DefaultProductSelector : BusinessObjectSelectorBase, IDefaultProductSelector
    {
        public DefaultProductSelector()
        {
        }

        protected override void _CurrentItem_OrdercodeChanged(object sender, Core.OrderCodeChangedEventArgs e)
        {

        }

        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
        }

        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
        }

        protected override void _CurrentItem_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
        }

        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
        }

        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false, bool isOpenedFromProductTree = false)
        {
            // CurrentItem is set first because the loops below read the ordercode and property
            // sets through it. The setter also attaches the empty handlers at this point.
            CurrentItem = business;

            CurrentItem.Ordercode.GetParts().SelectMany(p => p.GetOptions()).ForEach(o => o.LockUi = false);
            foreach (var set in CurrentItem.TechnicalPropertySetsInput)
            {
                foreach (var property in set.Properties)
                {
                    property.ValidationSupendend = false;
                }
            }

            return true;
        }
    }
}
