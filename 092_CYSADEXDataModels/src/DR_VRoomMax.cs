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
    /// Upper VRoom_MAX limit per diameter. Diameter is the key, so each diameter has exactly one
    /// limit row.
    /// </summary>
    [Table("DR_VRoomMax")]
    public class DR_VRoomMax : DR_VRoomMaxLegacy
    {
        #region IDpData Member

        [Key]
        [DisplayName("Diameter")]
        public override int Diameter { get; set; }
    
        /// <summary>
        /// Non-nullable, so a missing limit cannot be null. The default is 0.
        /// </summary>
        [DisplayName("VRoom_MAX")]
        public override double VRoom_MAX { get; set; }
        #endregion
    }

#endregion

}
