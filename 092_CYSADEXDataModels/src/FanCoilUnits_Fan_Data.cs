/*****************************************************************************
* AENDERUNGEN AN DIESE DATEI WERDEN NICHT GESPEICHERT, da sie autogeneriert 
* bei jedem Generieren des Datenmodells ueberschrieben wird!
* 
* Falls hier Aenderungen vorgenommen werden sollen, muss das T4-Template 
* "TransductorDataObject.tt" (im Projekt "Tools/DataObjectCreator/Template") angepasst
* werden. Erst nach Aenderung des Templates sollte das Datenmodell mit dem
* Custom Tool "TextTemplatingFileGenerator" des Templates generiert werden.
*****************************************************************************/
using System;
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Common;
    using System.Data.SqlTypes;


#region Classes
    
    /// <summary>
    /// Unlike the other models in this namespace, this class has no Table attribute, so its table
    /// name is left to the mapping conventions. Its members override FanCoilUnits_Fan_DataLegacy,
    /// and the header names a different template, TransductorDataObject.tt, as their source.
    /// </summary>
    public class FanCoilUnits_Fan_Data : FanCoilUnits_Fan_DataLegacy
    {
        #region IFanCoilUnits_Fan_Data Member
               
        /// <summary>
        /// Key marks Id as the primary key. It is the only value-type member that is not nullable;
        /// every numeric column below accepts NULL.
        /// </summary>
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }
    
        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("NominalSize")]
        public override string NominalSize { get; set; }

        [DisplayName("Options")]
        public override string Options { get; set; }

        /// <summary>
        /// Vmin and Vmax are nullable ints, and Umin and Umax are nullable doubles. No check keeps
        /// a minimum at or below its maximum, and the caller must handle a null bound.
        /// </summary>
        [DisplayName("Vmin")]
        public override int? Vmin { get; set; }

        [DisplayName("Vmax")]
        public override int? Vmax { get; set; }

        [DisplayName("Umin")]
        public override double? Umin { get; set; }

        [DisplayName("Umax")]
        public override double? Umax { get; set; }

        /// <summary>
        /// The A1, T1 and Y0 groups each repeat the suffixes y00, a11 and t11, giving nine
        /// coefficients. Each one may be null on its own, since nothing here requires a group to be
        /// complete.
        /// </summary>
        [DisplayName("A1_y00")]
        public override double? A1_y00 { get; set; }

        [DisplayName("A1_a11")]
        public override double? A1_a11 { get; set; }

        [DisplayName("A1_t11")]
        public override double? A1_t11 { get; set; }

        [DisplayName("T1_y00")]
        public override double? T1_y00 { get; set; }

        [DisplayName("T1_a11")]
        public override double? T1_a11 { get; set; }

        [DisplayName("T1_t11")]
        public override double? T1_t11 { get; set; }

        [DisplayName("Y0_y00")]
        public override double? Y0_y00 { get; set; }

        [DisplayName("Y0_a11")]
        public override double? Y0_a11 { get; set; }

        [DisplayName("Y0_t11")]
        public override double? Y0_t11 { get; set; }

        /// <summary>
        /// K1 to K5 appear twice, once with the suffix _po and once with _cu, for ten nullable
        /// coefficients in all, with the same index range in both sets.
        /// </summary>
        [DisplayName("K1_po")]
        public override double? K1_po { get; set; }

        [DisplayName("K2_po")]
        public override double? K2_po { get; set; }

        [DisplayName("K3_po")]
        public override double? K3_po { get; set; }

        [DisplayName("K4_po")]
        public override double? K4_po { get; set; }

        [DisplayName("K5_po")]
        public override double? K5_po { get; set; }

        [DisplayName("K1_cu")]
        public override double? K1_cu { get; set; }

        [DisplayName("K2_cu")]
        public override double? K2_cu { get; set; }

        [DisplayName("K3_cu")]
        public override double? K3_cu { get; set; }

        [DisplayName("K4_cu")]
        public override double? K4_cu { get; set; }

        [DisplayName("K5_cu")]
        public override double? K5_cu { get; set; }


        #endregion
    }
#endregion
}
