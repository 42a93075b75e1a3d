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
    /// Maps onto table Filter_HEPA. Filter_HEPA_TFP holds a narrower set of the same columns with
    /// some types changed.
    /// </summary>
    [Table("Filter_HEPA")]
    public class Filter_HEPA : Filter_HEPALegacy
    {
        #region IDpData Member

        [DisplayName("Variante")]
        public override string Variante { get; set; }

        /// <summary>
        /// Nenngroesse_VDW is a string, while Filter_HEPA_TFP has an int Nenngroesse.
        /// </summary>
        [DisplayName("Nenngroesse_VDW")]
        public override string Nenngroesse_VDW { get; set; }

        [DisplayName("Nenngroesse_Filterelement")]
        public override string Nenngroesse_Filterelement { get; set; }

        /// <summary>
        /// Durchmesser is int? here but int in Filter_HEPA_TFP, so values copied across must handle
        /// null.
        /// </summary>
        [DisplayName("Durchmesser")]
        public override int? Durchmesser { get; set; }

        [DisplayName("Gehausehoehe")]
        public override int Gehausehoehe { get; set; }

        /// <summary>
        /// Of the single-letter columns, K, M, J, L, F and G are required ints, while U, S, A and E
        /// are nullable.
        /// </summary>
        [DisplayName("K")]
        public override int K { get; set; }

        [DisplayName("M")]
        public override int M { get; set; }

        [DisplayName("J")]
        public override int J { get; set; }

        [DisplayName("L")]
        public override int L { get; set; }

        [DisplayName("F")]
        public override int F { get; set; }

        [DisplayName("U")]
        public override int? U { get; set; }

        [DisplayName("S")]
        public override int? S { get; set; }

        [DisplayName("A")]
        public override int? A { get; set; }

        /// <summary>
        /// nxt is the only string among the single-letter-style columns.
        /// </summary>
        [DisplayName("nxt")]
        public override string nxt { get; set; }

        [DisplayName("E")]
        public override int? E { get; set; }

        [DisplayName("G")]
        public override int G { get; set; }

        [DisplayName("Gewicht")]
        public override int Gewicht { get; set; }

        /// <summary>
        /// Marked obsolete with the error flag set, so any use the compiler reports breaks the
        /// build.
        /// </summary>
        [DisplayName("GeraeteGroesse")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override string GeraeteGroesse { get; set; }

        #endregion
    }

#endregion

}
