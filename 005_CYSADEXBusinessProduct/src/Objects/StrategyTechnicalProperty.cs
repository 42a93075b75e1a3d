/*
 * Read-only view of how a strategy treats one technical property: which property it is, its mode,
 * its relevance and its sort position. Every member reads the definition afresh, and mode and
 * relevance are converted by parsing the stored value's string form on each read.
 */
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using JetBrains.Annotations;
using System;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    internal class StrategyTechnicalProperty : BusinessObjectBase<StrategyTechnicalPropertyDefinitionData>, IStrategyTechnicalProperty
    {
        internal StrategyTechnicalProperty(StrategyTechnicalPropertyDefinitionData definition, IProduct root)
            : base(definition, root)
        {
        }

        public Guid TechnicalPropertyId => this.Definition.TechnicalPropertyId;

        public TechnicalPropertyMode Mode => (TechnicalPropertyMode)Enum.Parse(typeof(TechnicalPropertyMode), this.Definition.Mode.ToString());

        public TechnicalPropertyRelevance Relevance => (TechnicalPropertyRelevance)Enum.Parse(typeof(TechnicalPropertyRelevance), this.Definition.Relevance.ToString());

        public int Sort => this.Definition.Sort;
    }
}
