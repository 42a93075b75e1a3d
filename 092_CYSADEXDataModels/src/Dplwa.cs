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
    /// Dplwa is mapped to the lower-case dplwa table and overrides the members of dplwaLegacy.
    /// There is no Key attribute, so the primary key rests on the Entity Framework convention that
    /// picks a property named Id.
    /// </summary>
    [Table("dplwa")]
    public class Dplwa : dplwaLegacy
    {
        #region IDpData Member
    
        /// <summary>
        /// Id is a long here, while DR_AeroDynamicsData and ET use int, so values above
        /// Int32.MaxValue fit.
        /// </summary>
        [DisplayName("Id")]
        public override long Id { get; set; }
    
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        /// <summary>
        /// Valid, FrontDesignRound and FrontDesignSquare are separate non-nullable bools. Nothing
        /// here stops both front designs from being true, or both false, on one row.
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("SUPPLY_EXTRACT_AIR")]
        public override string SUPPLY_EXTRACT_AIR { get; set; }

        /// <summary>
        /// AeroDynamicKey, like the other string members, is a reference type and can be null when
        /// the column is empty.
        /// </summary>
        [DisplayName("AeroDynamicKey")]
        public override string AeroDynamicKey { get; set; }

        [DisplayName("HorizontalVertical")]
        public override string HorizontalVertical { get; set; }

        [DisplayName("FrontDesignRound")]
        public override bool FrontDesignRound { get; set; }

        [DisplayName("FrontDesignSquare")]
        public override bool FrontDesignSquare { get; set; }

        [DisplayName("SlotSpigotDiameter")]
        public override string SlotSpigotDiameter { get; set; }

        [DisplayName("Device")]
        public override string Device { get; set; }

        /// <summary>
        /// DamperPosition and Formel are short, which matches a smallint column, so values outside
        /// -32768 to 32767 cannot be held.
        /// </summary>
        [DisplayName("DamperPosition")]
        public override short DamperPosition { get; set; }

        [DisplayName("Formel")]
        public override short Formel { get; set; }

        [DisplayName("LW_NC")]
        public override double LW_NC { get; set; }

        /// <summary>
        /// A_EFF and the two LWA_Koeff_Octave values are nullable, while LW_NC, LWA_Koeff_1,
        /// LWA_Koeff_2, DP_A and DP_B are not. Readers of this class must check HasValue on the
        /// nullable ones before use.
        /// </summary>
        [DisplayName("A_EFF")]
        public override double? A_EFF { get; set; }

        [DisplayName("LWA_Koeff_1")]
        public override double LWA_Koeff_1 { get; set; }

        [DisplayName("LWA_Koeff_2")]
        public override double LWA_Koeff_2 { get; set; }

        [DisplayName("LWA_Koeff_Octave_1")]
        public override double? LWA_Koeff_Octave_1 { get; set; }

        [DisplayName("LWA_Koeff_Octave_2")]
        public override double? LWA_Koeff_Octave_2 { get; set; }

        [DisplayName("DP_A")]
        public override double DP_A { get; set; }

        [DisplayName("DP_B")]
        public override double DP_B { get; set; }

        /// <summary>
        /// Eight P pairs follow, one per suffix from 63 to 8000, each with an _1 and an _2 member.
        /// All sixteen are nullable doubles, so any single value may be absent regardless of its
        /// partner.
        /// </summary>
        [DisplayName("P63_1")]
        public override double? P63_1 { get; set; }

        [DisplayName("P63_2")]
        public override double? P63_2 { get; set; }

        [DisplayName("P125_1")]
        public override double? P125_1 { get; set; }

        [DisplayName("P125_2")]
        public override double? P125_2 { get; set; }

        [DisplayName("P250_1")]
        public override double? P250_1 { get; set; }

        [DisplayName("P250_2")]
        public override double? P250_2 { get; set; }

        [DisplayName("P500_1")]
        public override double? P500_1 { get; set; }

        [DisplayName("P500_2")]
        public override double? P500_2 { get; set; }

        [DisplayName("P1000_1")]
        public override double? P1000_1 { get; set; }

        [DisplayName("P1000_2")]
        public override double? P1000_2 { get; set; }

        [DisplayName("P2000_1")]
        public override double? P2000_1 { get; set; }

        [DisplayName("P2000_2")]
        public override double? P2000_2 { get; set; }

        [DisplayName("P4000_1")]
        public override double? P4000_1 { get; set; }

        [DisplayName("P4000_2")]
        public override double? P4000_2 { get; set; }

        [DisplayName("P8000_1")]
        public override double? P8000_1 { get; set; }

        [DisplayName("P8000_2")]
        public override double? P8000_2 { get; set; }

        #endregion
    }

#endregion

}
