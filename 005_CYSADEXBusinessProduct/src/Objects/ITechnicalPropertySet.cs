/*
 * Group of technical properties with a set type, a read-only flag and an observable property
 * collection.
 */
namespace CYSADEX.Business.Product.Objects
{
    using System.Collections.ObjectModel;
    using CYSADEX.Common.Enums;

    public interface ITechnicalPropertySet : IBusinessObjectBase
    {
        TechnicalPropertySetType Type { get; }

        bool ReadOnly { get; }
        
        ObservableCollection<ITechnicalProperty> Properties { get; }
    }
}
