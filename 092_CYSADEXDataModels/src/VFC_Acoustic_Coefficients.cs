/*
 * Maps the VFC_Acoustic_Coefficients table to an entity keyed by a string, with eight nullable
 * double columns F0063 to F8000. Each property overrides a VFC_Acoustic_CoefficientsLegacy member
 * with an auto-property, so reads and writes through a base-typed reference also reach this
 * class's own backing fields.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models {
    [Table("VFC_Acoustic_Coefficients")]
    #region Model
    public class VFC_Acoustic_Coefficients : VFC_Acoustic_CoefficientsLegacy {
        #region Members
        /// <summary>
        /// The key is text rather than an int, so lookups against this table pass string values.
        /// </summary>
        [Key]
        [DisplayName("Acoustic_Key")]
        public override string Acoustic_Key {
            get;
            set;
        }

        /// <summary>
        /// Nullable, so a missing value stays null instead of 0, and lifted arithmetic such as
        /// F0063 + F0125 gives null if either operand is null.
        /// </summary>
        [DisplayName("F0063")]
        public override System.Nullable<double> F0063 {
            get;
            set;
        }

        [DisplayName("F0125")]
        public override System.Nullable<double> F0125 {
            get;
            set;
        }

        [DisplayName("F0250")]
        public override System.Nullable<double> F0250 {
            get;
            set;
        }

        [DisplayName("F0500")]
        public override System.Nullable<double> F0500 {
            get;
            set;
        }

        [DisplayName("F1000")]
        public override System.Nullable<double> F1000 {
            get;
            set;
        }

        [DisplayName("F2000")]
        public override System.Nullable<double> F2000 {
            get;
            set;
        }

        [DisplayName("F4000")]
        public override System.Nullable<double> F4000 {
            get;
            set;
        }

        [DisplayName("F8000")]
        public override System.Nullable<double> F8000 {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
