/*
 * Collects the silencer wizard's selection inputs: a SizeSelection, a perforated-plate flag,
 * volume flow, optional limits, an octave-band flag and a list of insertion loss levels.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.SilencersWizard
{
    [Serializable]
    [DataContract]
    public class ProductSelection
    {
        [DataMember]
        public SizeSelection Size { get; set; }

        [DataMember]
        public bool WithPerfPlate { get; set; }

        /// <summary>
        /// Defaults to NaN rather than 0, so an unset limit can be told apart from a limit of zero.
        /// MaxSoundPowerLevel and MaxPressureDrop start the same way.
        /// </summary>
        [DataMember]
        public double MaxAirVelocity { get; set; } = double.NaN;

        [DataMember]
        public double VolumeFlow { get; set; }

        [DataMember]
        public double MaxSoundPowerLevel { get; set; } = double.NaN;

        [DataMember]
        public bool WholeOctaveBand { get; set; }

        [DataMember]
        public double MaxPressureDrop { get; set; } = double.NaN;

        [DataMember]
        public System.Collections.Generic.List<SoundPowerLevel> InsertionLoss { get; set; }
    }
}
