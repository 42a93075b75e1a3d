/*
 * Holds the sizing input of the silencer wizard, where each of the four dimensions has its own
 * Fixed flag. It also defines two small records used by the silencer contracts: a labelled
 * nullable sound level, and an order code presentation with its quantity.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.SilencersWizard
{
    [Serializable]
    [DataContract]
    public class SizeSelection
    {
        [DataMember]
        public double Width { get; set; }

        [DataMember]
        public double Height { get; set; }

        [DataMember]
        public double Length { get; set; }

        [DataMember]
        public double Diameter { get; set; }

        [DataMember]
        public bool FixedWidth { get; set; }

        [DataMember]
        public bool FixedHeight { get; set; }

        [DataMember]
        public bool FixedLength { get; set; }

        [DataMember]
        public bool FixedDiameter { get; set; }
    }

    /// <summary>
    /// Has no DataContract attribute, so the data contract serializer treats it as a plain type and
    /// writes all of its public read-write properties.
    /// </summary>
    public class SoundPowerLevel
    {
        public string Level { get; set; }
        public double? Value { get; set; }
    }

    [Serializable]
    [DataContract]
    public class SplitInfo
    {
        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public int Quantity { get; set; }
    }
}
