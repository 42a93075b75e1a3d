using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    ///<summary>
    /// interface to a generic a list selector
    ///</summary>
    public interface IBusinessObjectSelectorBase : IBusinessBase
    {
        /// <summary>
        /// occurs after the value of items has been changed.
        /// </summary>
        event EventHandler<EventArgs> ItemsChanged;

        ///<summary>
        /// Inits this instance.
        ///</summary>
        bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false);

        /// <summary>
        /// Gets the current item.
        /// </summary>
        /// <value>The current item.</value>
        IProduct CurrentItem { get; }
    }
}
