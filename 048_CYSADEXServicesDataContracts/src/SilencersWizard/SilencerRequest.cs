/*
 * Defines the request and the response for a single silencer lookup. The request carries a locale,
 * an order code or series and dimensions. Each dimension is nullable, so an absent field stays
 * distinct from zero. The response returns integer dimensions, nullable weight, pressure and
 * acoustic values, and lists of sound levels, order codes and accessories.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.SilencersWizard
{
    [Serializable]
    [DataContract]
    public class SilencerRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        /// <summary>
        /// IsRequired makes data contract deserialization throw when CountryIso2L is missing from
        /// the payload. LanguageIso2L and the other members may be omitted.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        [DataMember]
        public string Ordercode { get; set; }

        [DataMember]
        public string Serie { get; set; }

        /// <summary>
        /// Nullable, so a request that gives no splitter count deserializes to null rather than 0.
        /// The same holds for every dimension and flag below.
        /// </summary>
        [DataMember]
        public double? Splitter { get; set; }

        [DataMember]
        public double? Width { get; set; }

        [DataMember]
        public double? Height { get; set; }

        [DataMember]
        public double? Length { get; set; }

        [DataMember]
        public double? Thickness { get; set; }

        [DataMember]
        public double? SlotWidth { get; set; }

        [DataMember]
        public bool? HasPerfPlate { get; set; }

        [DataMember]
        public bool? HasFlange { get; set; }

        [DataMember]
        public double? VolumeFlow { get; set; }
    }

    [Serializable]
    [DataContract]
    public class SilencerResponse
    {
        /// <summary>
        /// Key has no DataMember and is also JsonIgnore, so neither the data contract serializer
        /// nor Json.NET writes it.
        /// </summary>
        [JsonIgnore]
        public string Key { get; set; }

        [DataMember]
        public string Serie { get; set; }

        [DataMember]
        public string Ordercode { get; set; }

        /// <summary>
        /// Response dimensions are non-nullable ints, so they read 0 when never set, unlike the
        /// request's nullable doubles.
        /// </summary>
        [DataMember]
        public int Thickness { get; set; }

        [DataMember]
        public int Splitters { get; set; }

        /// <summary>
        /// NominalSize is not a DataMember, and JsonIgnore also keeps it out of Json.NET output.
        /// </summary>
        [JsonIgnore]
        public int NominalSize { get; set; }

        [DataMember]
        public int Width { get; set; }

        [DataMember]
        public int Height { get; set; }

        [DataMember]
        public int Length { get; set; }

        /// <summary>
        /// Weight, PressureDrop, SoundPowerLevel and AirVelocity are nullable, so a missing figure
        /// serializes as null instead of 0.
        /// </summary>
        [DataMember]
        public double? Weight { get; set; }

        [DataMember]
        public double? PressureDrop { get; set; }

        [DataMember]
        public double? SoundPowerLevel { get; set; }

        [DataMember]
        public double? AirVelocity { get; set; }

        [DataMember]
        public System.Collections.Generic.List<SoundPowerLevel> InsertionLoss { get; set; }

        [DataMember]
        public System.Collections.Generic.List<SoundPowerLevel> SoundPowerLevels { get; set; }

        [DataMember]
        public System.Collections.Generic.List<SplitInfo> Ordercodes { get; set; }

        [DataMember]
        public System.Collections.Generic.List<SplitInfo> Accessories { get; set; }
    }
}
