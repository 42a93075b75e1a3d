/*
 * Maps the VFC_Volumeflows_VFL table to an entity holding eleven nullable doubles Position01 to
 * Position11, a Unit string, an int Size and a Valid flag. Every property overrides a
 * VFC_Volumeflows_VFLLegacy member, and none carries [Key] or is named Id.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Volumeflows_VFL")]
    #region Model
    public class VFC_Volumeflows_VFL : VFC_Volumeflows_VFLLegacy
    {
        #region Members
        /// <summary>
        /// The positions are separate properties rather than an array, so code that walks them in
        /// order must list all eleven or look them up by name, e.g. "Position" + i.ToString("00")
        /// gives Position07 for i = 7.
        /// </summary>
        [DisplayName("Position01")]
        public override Nullable<double> Position01
        {
            get;
            set;
        }

        [DisplayName("Position02")]
        public override Nullable<double> Position02
        {
            get;
            set;
        }

        [DisplayName("Position03")]
        public override Nullable<double> Position03
        {
            get;
            set;
        }

        [DisplayName("Position04")]
        public override Nullable<double> Position04
        {
            get;
            set;
        }

        [DisplayName("Position05")]
        public override Nullable<double> Position05
        {
            get;
            set;
        }

        [DisplayName("Position06")]
        public override Nullable<double> Position06
        {
            get;
            set;
        }

        [DisplayName("Position07")]
        public override Nullable<double> Position07
        {
            get;
            set;
        }

        [DisplayName("Position08")]
        public override Nullable<double> Position08
        {
            get;
            set;
        }

        [DisplayName("Position09")]
        public override Nullable<double> Position09
        {
            get;
            set;
        }

        [DisplayName("Position10")]
        public override Nullable<double> Position10
        {
            get;
            set;
        }

        [DisplayName("Position11")]
        public override Nullable<double> Position11
        {
            get;
            set;
        }

        /// <summary>
        /// Unit is stored as free text beside the values; the class performs no conversion between
        /// units.
        /// </summary>
        [DisplayName("Unit")]
        public override string Unit
        {
            get;
            set;
        }

        /// <summary>
        /// Size is an int here, while VFC_Series and VFC_Spectral hold Size as a string, so a join
        /// between them needs an explicit conversion.
        /// </summary>
        [DisplayName("Size")]
        public override int Size
        {
            get;
            set;
        }

        [DisplayName("Valid")]
        public override bool Valid
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
