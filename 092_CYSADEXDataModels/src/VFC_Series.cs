/*
 * Maps the VFC_Series table to an entity describing one series: validity and capability flags, a
 * Type, the int values DeltaPaMin, DeltaPaMax and DeltaPaDefault, text for silencer, spigot type,
 * leaflet and size, a CValue, a Torque, five volume values and a VolumeFlowStep. Each property
 * overrides a VFC_SeriesLegacy member with an auto-property, and no property carries [Key].
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Series")]
    #region Model
    public class VFC_Series : VFC_SeriesLegacy
    {
        #region Members
        [DisplayName("Valid")]
        public override bool Valid
        {
            get;
            set;
        }

        [DisplayName("Series")]
        public override string Series
        {
            get;
            set;
        }

        [DisplayName("Type")]
        public override string Type
        {
            get;
            set;
        }

        /// <summary>
        /// The four Has flags are plain bools, so a new instance reports false for each until it is
        /// set.
        /// </summary>
        [DisplayName("HasVolumeflowData")]
        public override bool HasVolumeflowData
        {
            get;
            set;
        }

        [DisplayName("HasConstantFlow")]
        public override bool HasConstantFlow
        {
            get;
            set;
        }

        [DisplayName("HasVariableFlow")]
        public override bool HasVariableFlow
        {
            get;
            set;
        }

        [DisplayName("HasAcousticData")]
        public override bool HasAcousticData
        {
            get;
            set;
        }

        /// <summary>
        /// Min, Max and Default are independent int setters and the class keeps no ordering between
        /// them, so a range such as 50 ≤ 150 ≤ 300 comes only from the stored data.
        /// </summary>
        [DisplayName("DeltaPaMin")]
        public override int DeltaPaMin
        {
            get;
            set;
        }

        [DisplayName("DeltaPaMax")]
        public override int DeltaPaMax
        {
            get;
            set;
        }

        [DisplayName("DeltaPaDefault")]
        public override int DeltaPaDefault
        {
            get;
            set;
        }

        [DisplayName("StandardSilencer")]
        public override string StandardSilencer
        {
            get;
            set;
        }

        [DisplayName("SpigotType")]
        public override string SpigotType
        {
            get;
            set;
        }

        [DisplayName("Leaflet")]
        public override string Leaflet
        {
            get;
            set;
        }

        /// <summary>
        /// Size is a string here, while VFC_Volumeflows_VFL stores Size as an int, so matching the
        /// two needs a conversion such as int.Parse.
        /// </summary>
        [DisplayName("Size")]
        public override string Size
        {
            get;
            set;
        }

        [DisplayName("CValue")]
        public override double CValue
        {
            get;
            set;
        }

        [DisplayName("Torque")]
        public override int Torque
        {
            get;
            set;
        }

        /// <summary>
        /// Volume1 and Volume5 are non-nullable ints while Volume2 to Volume4 are int?, so the
        /// first and last always hold a number and the middle three may be null.
        /// </summary>
        [DisplayName("Volume1")]
        public override int Volume1
        {
            get;
            set;
        }

        [DisplayName("Volume2")]
        public override System.Nullable<int> Volume2
        {
            get;
            set;
        }

        [DisplayName("Volume3")]
        public override System.Nullable<int> Volume3
        {
            get;
            set;
        }

        [DisplayName("Volume4")]
        public override System.Nullable<int> Volume4
        {
            get;
            set;
        }

        [DisplayName("Volume5")]
        public override int Volume5
        {
            get;
            set;
        }

        [DisplayName("VolumeFlowStep")]
        public override string VolumeFlowStep
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
