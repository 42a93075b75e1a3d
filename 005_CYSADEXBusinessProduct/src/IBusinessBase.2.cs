using System.Collections.Generic;
using System.ComponentModel;
using System;

namespace CYSADEX.Business.Product
{
    /// <summary>
    /// Base contract for business objects: notifications before and after a property changes,
    /// validation per property, for all properties or recursively, and disposal.
    /// </summary>
    public interface IBusinessBase : INotifyPropertyChanging, INotifyPropertyChanged, IDisposable
    {
        /// <summary>
        /// validate the property specified by the property name
        /// </summary>
        ValidationResult ValidateProperty(string propertyName);

        /// <summary>
        /// validates all properties and returns the messages
        /// </summary>
        IList<ValidationResult> ValidateAllProperties();

        /// <summary>
        /// validate all properties of this object and its children recursively
        /// </summary>
        IList<ValidationResult> ValidateAllRecursive();
    }
}
