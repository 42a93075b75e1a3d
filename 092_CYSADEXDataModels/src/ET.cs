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
    /// Maps onto table ET. Id carries no Key attribute here.
    /// </summary>
    [Table("ET")]
    public class ET : ETLegacy
    {
        #region IDpData Member
    
        [DisplayName("Id")]
        public override int Id { get; set; }
    
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        /// <summary>
        /// DischargeAngle and MAX_TEMP are required doubles that default to 0.
        /// </summary>
        [DisplayName("DischargeAngle")]
        public override double DischargeAngle { get; set; }

        [DisplayName("MAX_TEMP")]
        public override double MAX_TEMP { get; set; }

        /// <summary>
        /// From here on every coefficient is nullable. Code using FAKTOR, EXPONENT, V_EXPONENT, A0
        /// to A2 or TExponent must handle null for each one separately.
        /// </summary>
        [DisplayName("FAKTOR")]
        public override double? FAKTOR { get; set; }

        [DisplayName("EXPONENT")]
        public override double? EXPONENT { get; set; }

        [DisplayName("V_EXPONENT")]
        public override double? V_EXPONENT { get; set; }

        [DisplayName("A0")]
        public override double? A0 { get; set; }

        [DisplayName("A1")]
        public override double? A1 { get; set; }

        [DisplayName("A2")]
        public override double? A2 { get; set; }

        [DisplayName("TExponent")]
        public override double? TExponent { get; set; }
        #endregion
    }

#endregion

}
