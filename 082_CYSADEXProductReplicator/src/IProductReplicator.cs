/*
 * Declares the contract of a product replicator: it takes a source item, builds a ReplicatorTarget
 * from user input, replicates it into product data paired with doubles, and reports volume-flow
 * bounds, with two events for callers.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.ProductReplicator
{
    /// <summary>
    /// Handlers receive the sender and an order code.
    /// </summary>
    public delegate void NextProductCheck(object sender, IOrderCode orderCode);

    public interface IProductReplicator
    {        
        void SetSourceItem(ProductItem item);

        void CreateTestProject(IProductData productData);

        ReplicatorTarget GetUserInput(ProductItem sourceItem);

        ReplicatorTarget GetUserInput(ReplicatorTarget oldInput);

        IList<Tuple<double, IProductData>> Replicate(ReplicatorTarget target);

        Tuple<double, double> GetVolumeFlowBounds(ProductItem src);

        bool IsItemAllowed(ProductItem item);

        ITechnicalProperty TechnicalProperty { get; }

        event NextProductCheck OnNextProductCheck;

        event EventHandler AfterGetPropertyBounds;
    }
}
