/*
 * Strategy group that refers to a technical property set by id, with a sort position and the
 * properties it contains.
 */
namespace CYSADEX.Business.Product.Objects
{
    using System.Collections.ObjectModel;

    public interface IStrategyTechnicalPropertySet : IBusinessObjectBase
    {
        System.Guid TechnicalPropertySetId { get; }
        
        int Sort { get; }

        ObservableCollection<IStrategyTechnicalProperty> TechnicalProperties { get; }
    }
}
