/*
 * Holds one acoustic data row entirely as strings: a name, DeltaPt, LwA, a sound power level for
 * each octave band from 63 Hz to 8 kHz, and LWNC and LWNR. Any number formatting must happen
 * before these values are set.
 */
namespace CYSADEX.Services.DataContracts.Reports
{
    public class ProductAcousticData
    {
        public string Name { get; set; }

        public string DeltaPt { get; set; }

        public string LwA { get; set; }

        public string SoundPowerLevel63Hz { get; set; }

        public string SoundPowerLevel125Hz { get; set; }

        public string SoundPowerLevel250Hz { get; set; }

        public string SoundPowerLevel500Hz { get; set; }

        public string SoundPowerLevel1kHz { get; set; }

        public string SoundPowerLevel2kHz { get; set; }

        public string SoundPowerLevel4kHz { get; set; }

        public string SoundPowerLevel8kHz { get; set; }

        public string LWNC { get; set; }

        public string LWNR { get; set; }
    }
}
