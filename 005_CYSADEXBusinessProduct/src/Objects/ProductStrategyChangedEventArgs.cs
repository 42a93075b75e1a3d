/*
 * Carries the id and name of a strategy to event handlers. Both are fixed in the constructor, and
 * the name is exposed through the property called PropertyName.
 */
using JetBrains.Annotations;
using System;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    public class ProductStrategyChangedEventArgs : EventArgs
    {
        private ProductStrategyChangedEventArgs() { }

        public ProductStrategyChangedEventArgs(Guid strategyId, string strategyName)
        {
            this._StrategyId = new Guid(strategyId.ToByteArray());
            this._StrategyName = strategyName;
        }

        private Guid _StrategyId;
        public Guid StrategyId => this._StrategyId;

        private string _StrategyName;
        public string PropertyName => this._StrategyName;
    }
}
