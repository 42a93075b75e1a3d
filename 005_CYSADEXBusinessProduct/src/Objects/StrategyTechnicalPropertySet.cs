/*
 * Groups the strategy settings of a technical property set: the set id, its sort position and one
 * StrategyTechnicalProperty per entry in the definition.
 */
using CYSADEX.Data.Product.Models;
using JetBrains.Annotations;
using System;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    internal class StrategyTechnicalPropertySet : BusinessObjectBase<StrategyTechnicalPropertySetDefinitionData>, IStrategyTechnicalPropertySet
    {
        internal StrategyTechnicalPropertySet(StrategyTechnicalPropertySetDefinitionData definition, IProduct root)
            : base(definition, root)
        {
            // The collection already exists here because field initializers run before the
            // constructor body. Entries are wrapped once, in the definition's order, and share the
            // same product root.
            foreach (StrategyTechnicalPropertyDefinitionData strategyTechnicalProperty in this.Definition.StrategyTechnicalProperties)
            {
                this._TechnicalProperties.Add(new StrategyTechnicalProperty(strategyTechnicalProperty, this.Root));
            }
        }

        public Guid TechnicalPropertySetId => this.Definition.TechnicalPropertySetId;

        public int Sort => this.Definition.Sort;

        private readonly ObservableCollection<IStrategyTechnicalProperty> _TechnicalProperties = new ObservableCollection<IStrategyTechnicalProperty>();
        public ObservableCollection<IStrategyTechnicalProperty> TechnicalProperties => this._TechnicalProperties;
    }
}
