/*****************************************************************************
* AENDERUNGEN AN DIESE DATEI WERDEN NICHT GESPEICHERT, da sie autogeneriert 
* bei jedem Generieren des Datenmodells ueberschrieben wird!
* 
* Aenderungen im Datenmodell duerfen NUR in der T3-Datenbank gemacht werden!
* Werden hier Aenderungen vorgenommen, geht dies beim naechsten Generieren
* des Datenmodells verloren und es kann zu fehlerhaften Berechnungen fuehren!
* 
* Falls hier aenderungen vorgenommen werden sollen, muss das T4-Template 
* "DataObject.tt" (im Projekt "Tools/DataObjectCreator/Template") angepasst werden.
* Erst nach Aenderung des Templates sollte das Datenmodell mit dem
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
    /// Maps onto table Filters_Media_Data. Almost every column is nullable, so readers must handle
    /// null per field.
    /// </summary>
    [Table("Filters_Media_Data")]
    public class Filters_Media_Data : Filters_Media_DataLegacy
    {
        #region IDpData Member

        /// <summary>
        /// Identity means the database assigns Id on insert. A value set before saving is not the
        /// one stored.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }
    
        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("Construction")]
        public override string Construction { get; set; }

        [DisplayName("Options")]
        public override string Options { get; set; }

        /// <summary>
        /// B, H and T are nullable doubles, while FP is int?.
        /// </summary>
        [DisplayName("B")]
        public override double? B { get; set; }

        [DisplayName("H")]
        public override double? H { get; set; }

        [DisplayName("T")]
        public override double? T { get; set; }

        [DisplayName("FP")]
        public override int? FP { get; set; }

        /// <summary>
        /// ePM is double?, but ePM1, ePM2 and ePM10 are int?. Copying between them needs a
        /// conversion and drops any fraction.
        /// </summary>
        [DisplayName("ePM")]
        public override double? ePM { get; set; }

        [DisplayName("Ei")]
        public override int? Ei { get; set; }

        [DisplayName("Coarse")]
        public override int? Coarse { get; set; }

        [DisplayName("ePM1")]
        public override int? ePM1 { get; set; }

        [DisplayName("ePM2")]
        public override int? ePM2 { get; set; }

        [DisplayName("ePM10")]
        public override int? ePM10 { get; set; }

        /// <summary>
        /// Two coefficient families: K1DeltaP, K2DeltaP and K3_init with E1_dp and E2_dp; and K1 to
        /// K3 with aux1 to aux3 and m. Each one is nullable.
        /// </summary>
        [DisplayName("K1DeltaP")]
        public override double? K1DeltaP { get; set; }

        [DisplayName("K2DeltaP")]
        public override double? K2DeltaP { get; set; }

        [DisplayName("K3_init")]
        public override double? K3_init { get; set; }

        [DisplayName("E1_dp")]
        public override double? E1_dp { get; set; }

        [DisplayName("E2_dp")]
        public override double? E2_dp { get; set; }

        [DisplayName("Class")]
        public override string Class { get; set; }

        /// <summary>
        /// Vnom and dpinit are int?, so fractional values cannot be held.
        /// </summary>
        [DisplayName("Vnom")]
        public override int? Vnom { get; set; }

        [DisplayName("dpinit")]
        public override int? dpinit { get; set; }

        [DisplayName("Afm")]
        public override double? Afm { get; set; }

        [DisplayName("K1")]
        public override double? K1 { get; set; }

        [DisplayName("K2")]
        public override double? K2 { get; set; }

        [DisplayName("K3")]
        public override double? K3 { get; set; }

        [DisplayName("aux1")]
        public override double? aux1 { get; set; }

        [DisplayName("aux2")]
        public override double? aux2 { get; set; }

        [DisplayName("aux3")]
        public override double? aux3 { get; set; }

        [DisplayName("m")]
        public override double? m { get; set; }
        #endregion
    }

#endregion

}
