/*
 * Request to evaluate an order code, carrying a language, a country, a series id, the current
 * option states and an optional client version; after deserialization, a missing version is filled
 * in with a fixed default.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class OrdercodeRequest : IDeserializationCallback
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        /// <summary>
        /// This is the only member marked as required, so a payload without a country code fails to
        /// deserialize.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        [DataMember]
        public int SeriesId { get; set; }

        [DataMember]
        public OrdercodeState State { get; set; }

        [DataMember(IsRequired = false)]
        public CYSADEX.Services.DataContracts.CYSADEXVersion CYSADEXVersion { get; set; }

        private void OnDeserialized(StreamingContext context)
        {
            // In case of backwards compatibility
            if (CYSADEXVersion == null)
            {
                CYSADEXVersion = new CYSADEXVersion()
                    {
                    Major = 2,
                    Minor = 3,
                    Revision = 19,
                    Build = 12
                };
            }
        }

        #region IDeserializationCallback Member

        /// <summary>
        /// Called once the object graph is complete; it forwards to OnDeserialized, which ignores
        /// the empty StreamingContext.
        /// </summary>
        public void OnDeserialization(object sender)
        {
            OnDeserialized(new StreamingContext());
        }

        #endregion
    }
}
