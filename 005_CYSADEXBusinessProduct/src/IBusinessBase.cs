/*
 * Common contract for business objects: it raises property changing and changed notifications, is
 * disposable, and validates at three levels, one named property, all properties of the object, or
 * recursively through it.
 */
namespace CYSADEX.Business.Product
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;

    public interface IBusinessBase : INotifyPropertyChanging, INotifyPropertyChanged, IDisposable
    {
        ValidationResult ValidateProperty(string propertyName);

        IList<ValidationResult> ValidateAllProperties();

        IList<ValidationResult> ValidateAllRecursive();
    }
}
