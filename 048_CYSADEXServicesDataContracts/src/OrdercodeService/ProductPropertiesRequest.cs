using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    /// <summary>
    /// Request for technical properties. Unlike ProductRequest, it has no units systems and no
    /// Equals.
    /// </summary>
    [DataContract]
    [Serializable]
    public class ProductPropertiesRequest : IDeserializationCallback
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        /// <summary>
        /// Specifies the country for the presentation of the product information.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        /// <summary>
        /// Specifies the model range of the product.
        /// </summary>
        [DataMember]
        public int SeriesId { get; set; }

        /// <summary>
        /// Specifies the complete set of selected order code options and custom property values for the product
        /// </summary>
        [DataMember]
        public ProductState State { get; set; }
        /// <summary>
        /// The version number of the CYSADEX Web.API client.
        /// </summary>
        [DataMember(IsRequired = false)]
        public CYSADEXVersion CYSADEXVersion { get; set; }

        /// <summary>
        /// Specifies the output technical properties to be restricted on in the product's result output.
        /// </summary>
        [DataMember(IsRequired = false)]
        public List<Guid> OutputPropertyIds { get; set; }

        /// <summary>
        /// Specifies request with cladding property or not.
        /// </summary>
        [DataMember]
        public bool WithCladding { get; set; }

        /// <summary>
        /// Specifies request with featurelist or not.
        /// </summary>
        [DataMember]
        public bool WithFeatureList { get; set; }

        [DataMember]
        public String SeriesName { get; set; }

        /// <summary>
        /// Runs once the whole object graph is deserialized by formatters that honour
        /// IDeserializationCallback. An empty context is passed on.
        /// </summary>
        public void OnDeserialization(object sender)
        {
            OnDeserialized(new StreamingContext());
        }

        /// <summary>
        /// Carries no OnDeserialized attribute, so it is reached only through OnDeserialization.
        /// </summary>
        private void OnDeserialized(StreamingContext context)
        {
            // workaround to ensure CYSADEXVersion is serialized in deployed cache implementation
            if (CYSADEXVersion == null)
            {
                // A request without a client version is treated as coming from version 2.3.19.12.
                CYSADEXVersion = new CYSADEXVersion
                {
                    Major = 2,
                    Minor = 3,
                    Revision = 19,
                    Build = 12
                };
            }
        }
    }
}
