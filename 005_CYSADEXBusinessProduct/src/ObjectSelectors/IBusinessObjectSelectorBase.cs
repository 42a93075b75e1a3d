/*
 * Common contract of the product selectors: a selector is initialised from a product through Init,
 * exposes the selected product as CurrentItem and raises ItemsChanged.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System;
    using System.Collections.Generic;
    using CYSADEX.Business.Product.Objects;

    /// <summary>
    /// Base class for all business object selectors.
    /// </summary>
    public interface IBusinessObjectSelectorBase : IBusinessBase
    {
        IProduct CurrentItem { get; }

        event EventHandler<EventArgs> ItemsChanged;
        /// <summary>
        /// legacySettings defaults to null and both flags default to false; the bool result reports
        /// the outcome of the initialisation.
        /// </summary>
        bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false, bool isOpenedFromProductTree = false);
    }
}
