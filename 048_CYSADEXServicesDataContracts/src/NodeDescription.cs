/*
 * Recursive tree node identified by a Guid, carrying a name and a PimId string, with nested child
 * nodes of the same type and a list of Series entries at each level.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class NodeDescription
    {
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public string PimId { get; set; }

        [DataMember]
        public IList<NodeDescription> ChildNodes { get; set; }

        [DataMember]
        public IList<Series> ChildSeries { get; set; }
    }
}
