/*
 * Exposes the data loader id of a strategy definition. The setter writes straight into the
 * definition and raises a change notification only when the id actually differs, so assigning an
 * equal id is silent.
 */
using System;
using CYSADEX.Data.Product.Models;
using JetBrains.Annotations;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    internal class StrategyDataLoader : BusinessObjectBase<StrategyDataLoaderDefinitionData>, IStrategyDataLoader
    {
        internal StrategyDataLoader(StrategyDataLoaderDefinitionData definition, IProduct root)
            : base(definition, root)
        {

        }

        public Guid DataLoaderId
        {
            get => this.Definition.DataLoaderId;
            set
            {
                if (this.Definition.DataLoaderId != value)
                {
                    this.Definition.DataLoaderId = value;
                    this.NotifyPropertyChanged();
                }
            }
        }
    }
}
