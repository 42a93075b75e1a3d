using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    /// <summary>
    /// SOAP form of Product; it leaves out Internals, AccessoryGroups, ProductType, PluginName and
    /// Serie.
    /// </summary>
    [DataContract]
    public class SoapProduct
    {
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public Ordercode Ordercode { get; set; }

        [DataMember]
        public IList<AccessoryState> AccessoryOrdercodes { get; set; }

        [DataMember]
        public List<SoapTechnicalPropertySet> Inputs { get; set; }

        [DataMember]
        public List<SoapTechnicalPropertySet> Outputs { get; set; }

        /// <summary>
        /// Gets or sets a value determining the noise-related output properties.
        /// </summary>
        /// <remarks>
        /// This has been introduced during a rearrangement in data processing, because it is not possible to ensure
        /// a flexible and dynamic calculation of the noise output properties. In addition, this must be kept separated
        /// from the conventional output properties.
        /// </remarks>
        [DataMember]
        public List<SoapTechnicalPropertySet> OutputsAcoustic { get; set; }

        [DataMember(IsRequired = false)]
        public List<Strategy> AvailableStrategies { get; set; }

        [DataMember(IsRequired = false)]
        public Guid CurrentStrategyId { get; set; }

        /// <summary>
        /// Ordercode, AccessoryOrdercodes and AvailableStrategies are copied by reference and are
        /// shared with the source product.
        /// </summary>
        public SoapProduct(Product product)
        {
            Id = product.Id;
            Ordercode = product.Ordercode;
            AccessoryOrdercodes = product.AccessoryOrdercodes;
            // Inputs, Outputs and OutputsAcoustic must all be non-null; Select throws on a null
            // list.
            Inputs = product.Inputs.Select(c => new SoapTechnicalPropertySet(c)).ToList();
            Outputs = product.Outputs.Select(c => new SoapTechnicalPropertySet(c)).ToList();
            OutputsAcoustic = product.OutputsAcoustic.Select(c => new SoapTechnicalPropertySet(c)).ToList();
            AvailableStrategies = product.AvailableStrategies;
            CurrentStrategyId = product.CurrentStrategyId;
        }
    }
}
