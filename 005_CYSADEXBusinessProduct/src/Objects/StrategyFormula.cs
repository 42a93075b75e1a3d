/*
 * Exposes one formula assignment of a strategy: the formula, and the technical property and target
 * field it applies to. The id setters write straight into the definition and notify only on an
 * actual change, while Target is read-only.
 */
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using JetBrains.Annotations;
using System;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    internal class StrategyFormula : BusinessObjectBase<StrategyFormulaDefinitionData>, IStrategyFormula
    {
        internal StrategyFormula(StrategyFormulaDefinitionData definition, IProduct root)
            : base(definition, root)
        {
        }

        public Guid TechnicalPropertyId
        {
            get => this.Definition.TechnicalPropertyId;
            set
            {
                if (this.Definition.TechnicalPropertyId != value)
                {
                    this.Definition.TechnicalPropertyId = value;
                    this.NotifyPropertyChanged();
                }
            }
        }

        /// <summary>
        /// Parsed from the stored value's string form on each read; Enum.Parse takes a member name
        /// or a numeric string and throws on anything else.
        /// </summary>
        public TechnicalPropertyTarget Target => (TechnicalPropertyTarget)Enum.Parse(typeof(TechnicalPropertyTarget), this.Definition.Target.ToString());

        public Guid FormulaId
        {
            get => this.Definition.FormulaId;
            set
            {
                if (this.Definition.FormulaId != value)
                {
                    this.Definition.FormulaId = value;
                    this.NotifyPropertyChanged();
                }
            }
        }
    }
}
