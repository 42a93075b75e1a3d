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
    /// One integer factor per jet row. JetRow is the key, so each row value appears once.
    /// </summary>
    [Table("DR_JetAngleFactor")]
    public class DR_JetAngleFactor : DR_JetAngleFactorLegacy
    {
        #region IDpData Member
    
        [Key]
        [DisplayName("JetRow")]
        public override int JetRow { get; set; }
    
        /// <summary>
        /// Factor and DiameterMax are int, so fractional factors or diameters cannot be stored.
        /// </summary>
        [DisplayName("Factor")]
        public override int Factor { get; set; }

        [DisplayName("DiameterMax")]
        public override int DiameterMax { get; set; }

        /// <summary>
        /// Valid is a plain bool, and this record does not filter on it.
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("Diameter")]
        public override int Diameter { get; set; }
        #endregion
    }

#endregion

}
