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
    /// Maps onto table Filter_Filterklasse, holding per Serie and Filterklasse the efficiencies,
    /// pressure limits and loss coefficients.
    /// </summary>
    [Table("Filter_Filterklasse")]
    public class Filter_Filterklasse : Filter_FilterklasseLegacy
    {
        #region IDpData Member
    
        [DisplayName("Serie")]
        public override string Serie { get; set; }
    
        [DisplayName("Filterklasse")]
        public override string Filterklasse { get; set; }
    
        [DisplayName("FilterklasseDarstellung")]
        public override string FilterklasseDarstellung { get; set; }
    
        /// <summary>
        /// MittlererWirkungsgrad and Abscheidegrad are strings. They must be parsed before any
        /// numeric use, and parsing can fail.
        /// </summary>
        [DisplayName("MittlererWirkungsgrad")]
        public override string MittlererWirkungsgrad { get; set; }
    
        [DisplayName("Abscheidegrad")]
        public override string Abscheidegrad { get; set; }
    
        /// <summary>
        /// AnfangsDruckdifferenz is a required int, while EndDruckdifferenz is int?, so the end
        /// value may be absent.
        /// </summary>
        [DisplayName("AnfangsDruckdifferenz")]
        public override int AnfangsDruckdifferenz { get; set; }
    
        [DisplayName("EndDruckdifferenz")]
        public override int? EndDruckdifferenz { get; set; }
    
        [DisplayName("BetriebsTemperaturMax")]
        public override int BetriebsTemperaturMax { get; set; }
    
        [DisplayName("RelativeFeuchteMax")]
        public override int? RelativeFeuchteMax { get; set; }
    
        /// <summary>
        /// Koeffizient_a, _b and _c are non-nullable doubles, so an unset coefficient is 0 rather
        /// than null.
        /// </summary>
        [DisplayName("Koeffizient_a")]
        public override double Koeffizient_a { get; set; }
    
        [DisplayName("Koeffizient_b")]
        public override double Koeffizient_b { get; set; }
    
        [DisplayName("Koeffizient_c")]
        public override double Koeffizient_c { get; set; }
    
        [DisplayName("FaltenTiefe")]
        public override int? FaltenTiefe { get; set; }
        #endregion
    }

#endregion

}
