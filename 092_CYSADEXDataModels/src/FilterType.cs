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
    /// Maps onto table FilterType, with one flow value per Serie, Variante and Filtertyp. No member
    /// carries Key.
    /// </summary>
    [Table("FilterType")]
    public class FilterType : FilterTypeLegacy
    {
        #region IDpData Member
    
        [DisplayName("Serie")]
        public override string Serie { get; set; }
    
        [DisplayName("Variante")]
        public override string Variante { get; set; }
    
        [DisplayName("Filtertyp")]
        public override string Filtertyp { get; set; }
    
        /// <summary>
        /// Volumenstrom is a non-nullable decimal. It defaults to 0 and needs a conversion when
        /// combined with double values.
        /// </summary>
        [DisplayName("Volumenstrom")]
        public override decimal Volumenstrom { get; set; }
        #endregion
    }

#endregion

}
