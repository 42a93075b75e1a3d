/*
 * Request contract for an arrangement query on one diffuser series. It bundles room dimensions, an
 * optional grid ceiling, comfort criteria and arrangement settings with a diffuser type and a
 * series id. Members marked IsRequired make the data contract serializer reject a message that
 * lacks them. The other members may be left out of a message.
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
    public class AirDiffuserArrangementRequest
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

        /// <summary>
        /// This int is required, but an int always serializes, so a client that forgets to set it
        /// sends 0, not a missing member.
        /// </summary>
        [DataMember(IsRequired = true)]
        public int DiffuserType { get; set; }
        [DataMember(IsRequired = true)]
        public int SeriesId { get; set; }

        [DataMember]
        public int ArrangementsPerVariant { get; set; }

        [DataMember]
        public ProductState State { get; set; }

        /// <summary>
        /// This value is set to a fixed unit-system key only when the object is built with new.
        /// Because EmitDefaultValue is true, the member is written even when it is null.
        /// </summary>
        [DataMember(EmitDefaultValue = true)]
        public string RequestUnitsSystem { get; set; } = "de_m3ph";
    }

}
