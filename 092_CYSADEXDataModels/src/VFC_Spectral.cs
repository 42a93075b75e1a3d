/*
 * Maps the VFC_Spectral table to an entity keyed by an int Id, in which each row pairs Series,
 * Size, Type, VolumeFlow and PAValue with eight double columns F63Hz to F8kHz. Each property
 * overrides a VFC_SpectralLegacy member with an auto-property.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Spectral")]
    #region Model
    public class VFC_Spectral : VFC_SpectralLegacy
    {
        #region Members
        [Key]
        [DisplayName("Id")]
        public override int Id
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

        [DisplayName("Size")]
        public override string Size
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
        /// VolumeFlow is a double while PAValue is an int, so a match on PAValue needs an exact
        /// whole number, whereas VolumeFlow compared with == is subject to floating-point rounding.
        /// </summary>
        [DisplayName("VolumeFlow")]
        public override double VolumeFlow
        {
            get;
            set;
        }

        [DisplayName("PAValue")]
        public override int PAValue
        {
            get;
            set;
        }

        /// <summary>
        /// Non-nullable, unlike the F0063-style columns of VFC_Acoustic_Coefficients, so a new
        /// instance holds 0.0 and null cannot be represented.
        /// </summary>
        [DisplayName("F63Hz")]
        public override double F63Hz
        {
            get;
            set;
        }

        [DisplayName("F125Hz")]
        public override double F125Hz
        {
            get;
            set;
        }

        [DisplayName("F250Hz")]
        public override double F250Hz
        {
            get;
            set;
        }

        [DisplayName("F500Hz")]
        public override double F500Hz
        {
            get;
            set;
        }

        [DisplayName("F1kHz")]
        public override double F1kHz
        {
            get;
            set;
        }

        [DisplayName("F2kHz")]
        public override double F2kHz
        {
            get;
            set;
        }

        [DisplayName("F4kHz")]
        public override double F4kHz
        {
            get;
            set;
        }

        [DisplayName("F8kHz")]
        public override double F8kHz
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
