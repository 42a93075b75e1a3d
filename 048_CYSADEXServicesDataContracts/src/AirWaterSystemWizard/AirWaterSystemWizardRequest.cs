/*
 * Request contract for the air-water system wizard. It takes the shared room, ceiling, comfort and
 * arrangement inputs, plus optional performance data, an air discharge type and a flush-mount
 * flag. Unlike the diffuser requests, it has no RequestUnitsSystem member.
 */
using System;
using System.Runtime.Serialization;
using CYSADEX.Services.DataContracts.Wizards;

namespace CYSADEX.Services.DataContracts.AirWaterSystemWizard
{
    [Serializable]
    [DataContract]
    public class AirWaterSystemWizardRequest
    {
        [DataMember]
        public string LanguageIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public string CountryIso2L { get; set; }

        [DataMember(IsRequired = true)]
        public RoomDimension Dimensions { get; set; }

        [DataMember]
        public GridCeiling GridCeilingSystem { get; set; }

        [DataMember(IsRequired = true)]
        public ComfortCriteria ComfortCriteria { get; set; }

        [DataMember(IsRequired = true)]
        public Arrangement Arrangement { get; set; }

        [DataMember]
        public Performance Performance { get; set; }

        [DataMember]
        public int AirDischargeType { get; set; }

        /// <summary>
        /// A bool left out of the message reads as false, so flush mounting has to be sent
        /// explicitly.
        /// </summary>
        [DataMember]
        public bool IsFlushMounted { get; set; }

        [DataMember]
        public int VariantPerSeries { get; set; }

        [DataMember]
        public int ArrangementsPerVariant { get; set; }

        [DataMember]
        public int SeriesId { get; set; }
    }
}
