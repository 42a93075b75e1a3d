/*
 * Describes a calculation strategy and its parts: a data-loader link, a formula tied to a
 * technical property and target, and technical properties grouped into sorted sets. Each part
 * extends IBusinessObjectBase for id, name, description and validation.
 */
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Common.Enums;
using System;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Id and Name are re-declared with new but keep the inherited types, so an implementer can
    /// back both declarations with one property.
    /// </summary>
    public interface IStrategy : IBusinessObjectBase
    {
        /// <summary>
        /// Gets the id.
        /// </summary>
        new Guid Id { get; }

        /// <summary>
        /// Gets the name.
        /// </summary>
        new string Name { get; }
    }

    public interface IStrategyDataLoader : IBusinessObjectBase
    {
        Guid DataLoaderId { get; set; }
    }

    public interface IStrategyFormula : IBusinessObjectBase
    {
        /// <summary>
        /// TechnicalPropertyId and FormulaId are settable, but Target is read-only.
        /// </summary>
        Guid TechnicalPropertyId { get; set; }

        TechnicalPropertyTarget Target { get; }

        Guid FormulaId { get; set; }
    }

    public interface IStrategyTechnicalProperty : IBusinessObjectBase
    {
        Guid TechnicalPropertyId { get; }

        TechnicalPropertyMode Mode { get; }

        TechnicalPropertyRelevance Relevance { get; }

        int Sort { get; }
    }

    public interface IStrategyTechnicalPropertySet : IBusinessObjectBase
    {
        Guid TechnicalPropertySetId { get; }

        int Sort { get; }

        /// <summary>
        /// Is observable, so listeners see properties added or removed; each property carries its
        /// own Sort.
        /// </summary>
        ObservableCollection<IStrategyTechnicalProperty> TechnicalProperties { get; }
    }
}
