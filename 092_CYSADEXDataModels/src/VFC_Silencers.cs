/*
 * Maps the VFC_Silencers table to an entity keyed by an int Id, with validity and VFCOnly flags,
 * names, an order code template, lengths, a nullable NominalWidthMin and a usage text. Five
 * properties are marked obsolete as errors, so compiled code can no longer name them through this
 * type, though they still override VFC_SilencersLegacy members.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Silencers")]
    #region Model
    public class VFC_Silencers : VFC_SilencersLegacy
    {
        #region Members
        [Key]
        [DisplayName("Id")]
        public override int Id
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

        [DisplayName("InternalName")]
        public override string InternalName
        {
            get;
            set;
        }

        /// <summary>
        /// A property named DisplayName does not clash with the [DisplayName] attribute, since C#
        /// resolves attribute names only against types.
        /// </summary>
        [DisplayName("DisplayName")]
        public override string DisplayName
        {
            get;
            set;
        }

        /// <summary>
        /// With the error flag true, naming Description through VFC_Silencers fails to compile; the
        /// same holds for ProductGroup, Branch, DateCreated and DateChanged below.
        /// </summary>
        [DisplayName("Description")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override string Description
        {
            get;
            set;
        }

        [DisplayName("VFCOnly")]
        public override bool VFCOnly
        {
            get;
            set;
        }

        [DisplayName("OrderCodeTemplate")]
        public override string OrderCodeTemplate
        {
            get;
            set;
        }

        [DisplayName("Lengths")]
        public override string Lengths
        {
            get;
            set;
        }

        /// <summary>
        /// Nullable, so a silencer without a minimum nominal width reads as null rather than 0.
        /// </summary>
        [DisplayName("NominalWidthMin")]
        public override Nullable<int> NominalWidthMin
        {
            get;
            set;
        }

        [DisplayName("Usage")]
        public override string Usage
        {
            get;
            set;
        }

        [DisplayName("ProductGroup")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override string ProductGroup
        {
            get;
            set;
        }

        [DisplayName("Branch")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override string Branch
        {
            get;
            set;
        }

        /// <summary>
        /// A nullable DateTime; with the obsolete error flag, code can neither read nor set this
        /// timestamp through this type.
        /// </summary>
        [DisplayName("DateCreated")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override Nullable<DateTime> DateCreated
        {
            get;
            set;
        }

        [DisplayName("DateChanged")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override Nullable<DateTime> DateChanged
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
