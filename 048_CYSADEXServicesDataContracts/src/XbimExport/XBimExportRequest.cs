/*
 * Asks for an export of one series in a given product state, with a unit system and a version that
 * fall back to built-in defaults. The property initializer sets SystemOfUnits only when a
 * constructor runs. The data contract serializer skips constructors, so the OnDeserialized
 * callback fills in both defaults afterwards whenever the payload left them null.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.XbimExport
{
    [Serializable]
    [DataContract]
    public class XBimExportRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        [DataMember]
        public int SeriesId { get; set; }

        [DataMember]
        public ProductState State { get; set; }

        [DataMember]
        public string SystemOfUnits { get; set; } = "de_m3ph";

        [DataMember(IsRequired = false)]
        public CYSADEXVersion CYSADEXVersion { get; set; }

        /// <summary>
        /// Applies defaults after deserialization.
        /// </summary>
        public void OnDeserialization(Object sender)
        {
            // Passes a fresh StreamingContext, so the same default logic runs when this public
            // method is called instead of the serializer callback.
            OnDeserialized(new StreamingContext());
        }

        /// <summary>
        /// Only a null CYSADEXVersion is replaced; a version that was supplied is kept.
        /// </summary>
        [OnDeserialized]
        private void OnDeserialized(StreamingContext context)
        {
            // Both an explicit null and an absent member arrive here as null, and both get the
            // same default as the initializer.
            if(SystemOfUnits == null)
            {
                SystemOfUnits = "de_m3ph";
            }
            if(CYSADEXVersion == null)
            {
                CYSADEXVersion = new CYSADEXVersion() { Build = 12, Major = 2, Minor = 3, Revision = 19 };
            }
        }
    }
}
