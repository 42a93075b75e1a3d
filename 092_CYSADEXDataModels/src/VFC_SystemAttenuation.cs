/*
 * Maps the VFC_SystemAttenuation table to an entity keyed by an int Id, pairing a Type string with
 * eight double columns named like those of VFC_Spectral, each overriding a
 * VFC_SystemAttenuationLegacy member.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_SystemAttenuation")]
    #region Model
    public class VFC_SystemAttenuation : VFC_SystemAttenuationLegacy
    {
        #region Members
        [Key]
        [DisplayName("Id")]
        public override int Id
        {
            get;
            set;
        }

        /// <summary>
        /// Type is the only text column; the int Id, not Type, is the key.
        /// </summary>
        [DisplayName("Type")]
        public override string Type
        {
            get;
            set;
        }

        /// <summary>
        /// The names and the double type match VFC_Spectral, so values can be paired column by
        /// column, e.g. F63Hz with F63Hz; these cannot be null and start at 0.0.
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
