/*
 * Two shapes for series data: SerieNode is a recursive data contract with a string key, a parent
 * id, a series id, names, a plug-in name, an optional PimId and child nodes, while
 * SerieNodeDescription is a flat record without contract attributes that names its parent by a
 * string.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]    
    public class SerieNode
    {        
        [DataMember]
        public string Key { get; set; }
        
        [DataMember]
        public string ParentId { get; set; }       

        [DataMember]
        public int SerieId { get; set; }
        
        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public string Label { get; set; }

        [DataMember]
        public string PlugInName { get; set; }

        [DataMember(IsRequired = false)]
        public string PimId { get; set; }

        /// <summary>
        /// Marked as not required, so a node sent without children deserializes with Nodes left
        /// null.
        /// </summary>
        [DataMember(IsRequired = false)]
        public List<SerieNode> Nodes { get; set; }
    }

    public class SerieNodeDescription
    {        
        public int SerieId { get; set; }

        public string Name { get; set; }
                
        public string Parent { get; set; }

        public string DisplayName { get; set; }

        public string PlugInName { get; set; }
    }
}
