/*
 * Holds an airflow pattern's A-weighted sound power and its eight octave-band levels from 63 Hz to
 * 8 kHz, all as strings.
 */
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.Reports
{
    [Serializable]
    [DataContract]
    public class AirflowPatternAcoustic
    {
        [DataMember]
        public string LwA { set; get; }

        /// <summary>
        /// These band properties have no DataMember, so the data contract serializer writes only
        /// LwA; field-based [Serializable] serialization still includes them.
        /// </summary>
        public string SoundPowerLevel63Hz { set; get; }
        public string SoundPowerLevel125Hz { set; get; }
        public string SoundPowerLevel250Hz { set; get; }
        public string SoundPowerLevel500Hz { set; get; }
        public string SoundPowerLevel1kHz { set; get; }
        public string SoundPowerLevel2kHz { set; get; }
        public string SoundPowerLevel4kHz { set; get; }
        public string SoundPowerLevel8kHz { set; get; }
    }
}
