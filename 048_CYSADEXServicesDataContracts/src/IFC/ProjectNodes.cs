/*
 * Models a project tree: folder nodes hold children of the shared base type and can nest, while
 * product nodes carry a quantity, feature and order-code text, and Guid-keyed numeric properties
 * as generic id/value pairs.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.IFC
{
    public class AProjectNode
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string IfcType { get; set; }
    }

    public class ProjectFolderNode : AProjectNode
    {
        /// <summary>
        /// Starts as an empty list, so children can be added without a null check.
        /// </summary>
        public IList<AProjectNode> Nodes { get; set; } = new List<AProjectNode>();
    }

    public class ProjectProductNode : AProjectNode
    {
        public int Quantity { get; set; }
        public string FeatureList { get; set; }
        public string OrdercodeState { get; set; }
        public List<IdValue<Guid, double>> Properties { get; set; }
    }

    public class IdValue<T, T1>
    {
        public T Id { get; set; }

        public T1 Value { get; set; }
    }
}
