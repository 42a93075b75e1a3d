/*
 * Maps the VFC_Options table to an entity of per-series option entries with a sequence number,
 * label, display text, current and previous code, a selection value, and successor and visibility
 * flags. Every property overrides a VFC_OptionsLegacy member, and none is marked [Key].
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Options")]
    #region Model
    public class VFC_Options : VFC_OptionsLegacy
    {
        #region Members
        /// <summary>
        /// Series is a string, as in VFC_Series; no attribute here declares a relation between the
        /// two tables.
        /// </summary>
        [DisplayName("Series")]
        public override string Series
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

        [DisplayName("Flag")]
        public override string Flag
        {
            get;
            set;
        }

        [DisplayName("Sequence")]
        public override int Sequence
        {
            get;
            set;
        }

        [DisplayName("Label")]
        public override string Label
        {
            get;
            set;
        }

        [DisplayName("Displaytext")]
        public override string Displaytext
        {
            get;
            set;
        }

        [DisplayName("Code")]
        public override string Code
        {
            get;
            set;
        }

        [DisplayName("PreviousCode")]
        public override string PreviousCode
        {
            get;
            set;
        }

        [DisplayName("Selection")]
        public override string Selection
        {
            get;
            set;
        }

        /// <summary>
        /// Successor is a plain bool while Visible is bool?, so only Visible can tell an unset
        /// value from false.
        /// </summary>
        [DisplayName("Successor")]
        public override bool Successor
        {
            get;
            set;
        }

        [DisplayName("Visible")]
        public override Nullable<bool> Visible
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
