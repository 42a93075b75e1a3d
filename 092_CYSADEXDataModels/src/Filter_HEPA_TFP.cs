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
    /// Maps onto table Filter_HEPA_TFP. It has fewer dimension columns than Filter_HEPA and adds a
    /// VMin/VMax range.
    /// </summary>
    [Table("Filter_HEPA_TFP")]
    public class Filter_HEPA_TFP : Filter_HEPA_TFPLegacy
    {
        #region IDpData Member
    
        [DisplayName("Variante")]
        public override string Variante { get; set; }
    
        /// <summary>
        /// Nenngroesse is an int here, not a string as in Filter_HEPA.
        /// </summary>
        [DisplayName("Nenngroesse")]
        public override int Nenngroesse { get; set; }
    
        [DisplayName("Nenngroesse_Filterelement")]
        public override string Nenngroesse_Filterelement { get; set; }
    
        /// <summary>
        /// Durchmesser is required here, but it is nullable in Filter_HEPA.
        /// </summary>
        [DisplayName("Durchmesser")]
        public override int Durchmesser { get; set; }
    
        [DisplayName("Gehausehoehe")]
        public override int Gehausehoehe { get; set; }
    
        [DisplayName("M")]
        public override int M { get; set; }
    
        [DisplayName("J")]
        public override int J { get; set; }
    
        [DisplayName("L")]
        public override int L { get; set; }
    
        [DisplayName("Gewicht")]
        public override int Gewicht { get; set; }
    
        /// <summary>
        /// VMin and VMax are required ints that default to 0. Nothing here checks VMin &lt;= VMax.
        /// </summary>
        [DisplayName("VMin")]
        public override int VMin { get; set; }
    
        [DisplayName("VMax")]
        public override int VMax { get; set; }
        #endregion
    }

#endregion

}
