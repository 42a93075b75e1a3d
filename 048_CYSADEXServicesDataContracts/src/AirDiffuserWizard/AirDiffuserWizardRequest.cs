/*
 * Request contract for the diffuser wizard. It carries the same room, ceiling, comfort and
 * arrangement inputs as AirDiffuserArrangementRequest. It adds VariantPerSeries, makes SeriesId
 * optional where the arrangement request requires it, and has no ProductState. IsRequired members
 * must be present or the data contract serializer rejects the message.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

using AddLabel = System.Runtime.Serialization.DataMemberAttribute;
using AddDescription = System.ComponentModel.DescriptionAttribute;
using AddName = System.ComponentModel.DisplayNameAttribute;
using CYSADEX.Services.DataContracts.Wizards;

namespace CYSADEX.Services.DataContracts.AirDiffuserWizard
{

    [Serializable]
    [DataContract]
    public class AirDiffuserWizardRequest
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

        [DataMember(IsRequired = true)]
        public int DiffuserType { get; set; }

        /// <summary>
        /// This member is optional; an int left out of the message reads as 0.
        /// </summary>
        [DataMember]
        public int VariantPerSeries { get; set; }

        [DataMember]
        public int ArrangementsPerVariant { get; set; }

        [DataMember]
        public int SeriesId { get; set; }

        /// <summary>
        /// Same fixed default key as in the arrangement request. It is written even when null
        /// because EmitDefaultValue is true.
        /// </summary>
        [DataMember(EmitDefaultValue = true)]
        public string RequestUnitsSystem { get; set; } = "de_m3ph";


    }

}
