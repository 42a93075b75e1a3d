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
    /// Angle and Delta_H per Diameter and Row. No property carries Key, so these annotations do not
    /// say which columns identify a row.
    /// </summary>
    [Table("DR_JetAngles")]
    public class DR_JetAngles : DR_JetAnglesLegacy
    {
        #region IDpData Member

        /// <summary>
        /// Diameter and Row are int, so a fractional diameter cannot match a row directly.
        /// </summary>
        [DisplayName("Diameter")]
        public override int Diameter { get; set; }
    
        [DisplayName("Row")]
        public override int Row { get; set; }
    
        [DisplayName("Angle")]
        public override double Angle { get; set; }

        [DisplayName("Delta_H")]
        public override double Delta_H { get; set; }

        /// <summary>
        /// Valid is stored only and filters nothing within this record.
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("SlotWidth")]
        public override int SlotWidth { get; set; }
        #endregion
    }

#endregion

}
