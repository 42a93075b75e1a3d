/*
 * Read-only entry of a strategy that gives a technical property id together with its mode,
 * relevance and sort position.
 */
namespace CYSADEX.Business.Product.Objects
{
    using CYSADEX.Common.Enums;

    public interface IStrategyTechnicalProperty : IBusinessObjectBase
    {
        System.Guid TechnicalPropertyId { get; }

        TechnicalPropertyMode Mode { get; }

        TechnicalPropertyRelevance Relevance { get; }

        int Sort { get; }
    }
}
