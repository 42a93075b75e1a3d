/*
 * Assigns a formula, by FormulaId, to one technical property of a strategy, together with a
 * read-only TechnicalPropertyTarget.
 */
namespace CYSADEX.Business.Product.Objects
{
    using CYSADEX.Common.Enums;

    public interface IStrategyFormula : IBusinessObjectBase
    {
        System.Guid TechnicalPropertyId { get; set; }

        TechnicalPropertyTarget Target { get; }

        System.Guid FormulaId { get; set; }
    }
}
