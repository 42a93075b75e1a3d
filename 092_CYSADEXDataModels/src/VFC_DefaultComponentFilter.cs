/*
 * Maps the VFC_DefaultComponentFilter table to an entity with no property marked [Key], holding a
 * Series, a ControlComponent and six numbered options. Option1 is a plain int and Option2 to
 * Option6 are nullable, each overriding a VFC_DefaultComponentFilterLegacy member.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_DefaultComponentFilter")]
    #region Model
    public class VFC_DefaultComponentFilter : VFC_DefaultComponentFilterLegacy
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

        /// <summary>
        /// Non-nullable, so a new instance holds 0 until set, whereas Option2 to Option6 start as
        /// null and can stay null.
        /// </summary>
        [DisplayName("Option1")]
        public override int Option1
        {
            get;
            set;
        }

        [DisplayName("Option2")]
        public override Nullable<int> Option2
        {
            get;
            set;
        }

        [DisplayName("Option3")]
        public override Nullable<int> Option3
        {
            get;
            set;
        }

        [DisplayName("Option4")]
        public override Nullable<int> Option4
        {
            get;
            set;
        }

        [DisplayName("Option5")]
        public override Nullable<int> Option5
        {
            get;
            set;
        }

        [DisplayName("Option6")]
        public override Nullable<int> Option6
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
