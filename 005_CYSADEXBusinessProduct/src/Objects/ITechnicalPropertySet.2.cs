using CYSADEX.Common.Enums;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Named group of technical properties; IProduct holds these sets in collections by role.
    /// </summary>
    public interface ITechnicalPropertySet : IBusinessObjectBase
    {
        /// <summary>
        /// Gets the type.
        /// </summary>
        TechnicalPropertySetType Type { get; }

        bool ReadOnly { get; }

        /// <summary>
        /// Gets the properties.
        /// </summary>
        ObservableCollection<ITechnicalProperty> Properties { get; }
    }
}
