using System;
using System.Runtime.Serialization;
using System.Linq;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    /// <summary>
    /// Identifies a product by series, country, language and selected state. The units systems and
    /// flags shape only the result.
    /// </summary>
    [DataContract]
    [Serializable]
    public class ProductRequest : IDeserializationCallback, IEquatable<ProductRequest>
    {
        private string _resultUnitsSystem;

        [DataMember]
        public string LanguageIso2L { get; set; }

        /// <summary>
        /// Specifies the country for the presentation of the product information.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        /// <summary>
        /// The units system in which to present the output properties of the result.
        /// </summary>
        [DataMember(EmitDefaultValue = true)]
        public string ResultUnitsSystem
        {
            get
            {
                // Falls back to RequestUnitsSystem while unset, so results use the request's units
                // by default. Assigning null restores the fallback.
                return _resultUnitsSystem ?? RequestUnitsSystem;
            }
            set
            {
                _resultUnitsSystem = value;
            }
        }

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
        /// The initializer runs only when the constructor does. A formatter that skips constructors
        /// leaves this null when the member is absent.
        /// </summary>
        [DataMember(EmitDefaultValue = true)]
        public String RequestUnitsSystem { get; set; } = "de_m3ph";

        [DataMember]
        public bool SpecificationOnly { get; set; }

        /// <summary>
        /// Set this flag to true to enforce the replacing of the DisplayValue with the option/input value, when it is defind as ReplaceDisplayValue in CYSADEX Server
        /// </summary>
        [DataMember(IsRequired = false)]
        public bool ReplaceDisplayValue { get; set; }

        /// <summary>
        /// The version number of the CYSADEX Web.API client.
        /// </summary>
        [DataMember(IsRequired = false)]
        public CYSADEXVersion CYSADEXVersion { get; set; }

        /// <summary>
        /// Matching is one-sided: every option and property state of other must exist here, and
        /// extra states here are ignored. SpecificationOnly, ReplaceDisplayValue, the units systems
        /// and CYSADEXVersion take no part.
        /// </summary>
        public bool Equals(ProductRequest other)
        {
            if (other == null)
            {
                return false;
            }

            // Series id compares exactly; country and language compare ignoring case. Option
            // states match on part, option and signature keys, also ignoring case. If other has no
            // order code state, this must have none either.
            if (other.SeriesId == SeriesId
                && other.CountryIso2L.Equals(CountryIso2L, StringComparison.InvariantCultureIgnoreCase)
                && other.LanguageIso2L.Equals(LanguageIso2L, StringComparison.InvariantCultureIgnoreCase)
                && (other.State?.Ordercodestate?.OptionStates.All(s => State?.Ordercodestate?.OptionStates?.Exists(sr => sr.PartKey.Equals(s.PartKey, StringComparison.InvariantCultureIgnoreCase) &&
                sr.OptionKey.Equals(s.OptionKey, StringComparison.InvariantCultureIgnoreCase) && sr.SignatureKey.Equals(s.SignatureKey, StringComparison.InvariantCultureIgnoreCase)) == true) ?? State?.Ordercodestate == null))
            {
                // Property states match on Id and Value. A null list on other matches only a null
                // list here.
                return other.State?.PropertyStates?.All(p => State?.PropertyStates?.Exists(sp => sp.Id == p.Id && sp.Value == p.Value) == true) ?? State?.PropertyStates == null;
            }

            return false;
        }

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
