/*
 * Maps the VFC_ComponentsForSeries table to an entity that pairs a Series string with component
 * descriptors, a spring-return flag, excluded sizes and a nullable Price. It repeats several
 * VFC_Components column names but overrides VFC_ComponentsForSeriesLegacy members, and no property
 * carries [Key] or is named Id.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_ComponentsForSeries")]
    #region Model
    public class VFC_ComponentsForSeries : VFC_ComponentsForSeriesLegacy
    {
        #region Members
        [DisplayName("Series")]
        public override string Series
        {
            get;
            set;
        }

        [DisplayName("ControlComponent")]
        public override string ControlComponent
        {
            get;
            set;
        }

        [DisplayName("Controller")]
        public override string Controller
        {
            get;
            set;
        }

        [DisplayName("Actuator")]
        public override string Actuator
        {
            get;
            set;
        }

        [DisplayName("AirQuality")]
        public override string AirQuality
        {
            get;
            set;
        }

        [DisplayName("SignalVoltage")]
        public override string SignalVoltage
        {
            get;
            set;
        }

        [DisplayName("SignalOption")]
        public override string SignalOption
        {
            get;
            set;
        }

        /// <summary>
        /// A plain bool here, whereas VFC_Components declares HasSpringReturn as bool?, so copying
        /// from there needs a choice for null, such as GetValueOrDefault() giving false.
        /// </summary>
        [DisplayName("HasSpringReturn")]
        public override bool HasSpringReturn
        {
            get;
            set;
        }

        [DisplayName("ElectricAdjustment")]
        public override string ElectricAdjustment
        {
            get;
            set;
        }

        /// <summary>
        /// Not marked obsolete here, unlike ExcludedSizes on VFC_Components, so code may still read
        /// and write it on this type.
        /// </summary>
        [DisplayName("ExcludedSizes")]
        public override string ExcludedSizes
        {
            get;
            set;
        }

        [DisplayName("Price")]
        public override System.Nullable<int> Price
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
