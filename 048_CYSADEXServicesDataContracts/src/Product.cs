using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// Full configured product: order code, accessories, property sets and strategies.
    /// </summary>
    [Serializable]
    [DataContract]
    public class Product
    {
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public Ordercode Ordercode { get; set; }

        [DataMember]
        public IList<AccessoryState> AccessoryOrdercodes { get; set; }

        [DataMember]
        public IList<AccessoryGroup> AccessoryGroups { get; set; }

        /// <summary>
        /// Input and output property sets are kept in separate lists.
        /// </summary>
        [DataMember]
        public List<TechnicalPropertySet> Inputs { get; set; }

        [DataMember]
        public List<TechnicalPropertySet> Outputs { get; set; }

        /// <summary>
        /// Gets or sets a value determining the noise-related output properties.
        /// </summary>
        /// <remarks>
        /// This has been introduced during a rearrangement in data processing, because it is not possible to ensure
        /// a flexible and dynamic calculation of the noise output properties. In addition, this must be kept separated
        /// from the conventional output properties.
        /// </remarks>
        [DataMember]
        public List<TechnicalPropertySet> OutputsAcoustic { get; set; }

        /// <summary>
        /// Optional, so the product still deserializes when no strategies are sent.
        /// </summary>
        [DataMember(IsRequired = false)]
        public List<Strategy> AvailableStrategies { get; set; }

        /// <summary>
        /// Optional; when missing it stays Guid.Empty.
        /// </summary>
        [DataMember(IsRequired = false)]
        public Guid CurrentStrategyId { get; set; }

        /// <summary>
        /// Determines the internal values.
        /// </summary>
        [XmlIgnore]
        public List<TechnicalPropertySet> Internals { get; set; }
        
        /// <summary>
        /// Gets or sets the product type.
        /// </summary>
        /// <value>The product type.</value>
        [DataMember(IsRequired = false)]
        public string ProductType { get; set; }

        /// <summary>
        /// Gets or sets the name of the plug in.
        /// </summary>
        /// <value>The name of the plug in.</value>
        [DataMember(IsRequired = false)]
        public string PluginName { get; set; }

        /// <summary>
        /// Optional series name.
        /// </summary>
        [DataMember(IsRequired = false)]
        public string Serie { get; set; }
    }
}
