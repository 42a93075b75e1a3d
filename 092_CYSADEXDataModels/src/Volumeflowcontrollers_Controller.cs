/*
 * Maps one row of the Volumeflowcontrollers_Controller table to an object whose properties
 * override members of Volumeflowcontrollers_ControllerLegacy and add only key and DisplayName
 * attributes. The row is wide and flat. It starts with category, status and comment text, then has
 * one string column per series code and one per signal or bus option. Further blocks of type,
 * article number and tool columns follow. Most columns are strings, so flags and ranges arrive as
 * text. The few numeric columns are all nullable doubles, so a caller must handle null for every
 * one of them.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Volumeflowcontrollers_Controller")]
    public class Volumeflowcontrollers_Controller : Volumeflowcontrollers_ControllerLegacy
    {
        /// <summary>
        /// The primary key is a nullable double, so a lookup by key takes a double value, not an
        /// int.
        /// </summary>
        [Key]
        [DisplayName("IndexIndex")]
        public override double? IndexIndex { get; set; }

        [DisplayName("Anbauteil")]
        public override string Anbauteil { get; set; }

        [DisplayName("Kategorie")]
        public override string Kategorie { get; set; }

        /// <summary>
        /// Status is kept in one free string column. The model sets no allowed values, so whatever
        /// text is stored comes back as is.
        /// </summary>
        [DisplayName("Standard_Sonder_ausgelaufen_in_Planung_")]
        public override string Standard_Sonder_ausgelaufen_in_Planung_ { get; set; }

        [DisplayName("Kommentar1")]
        public override string Kommentar1 { get; set; }

        /// <summary>
        /// From LVC to VMLK each series code has its own string column. Adding a code means a new
        /// property and column, and reading all codes means naming each property.
        /// </summary>
        [DisplayName("LVC")]
        public override string LVC { get; set; }

        [DisplayName("TVE")]
        public override string TVE { get; set; }

        [DisplayName("TVR")]
        public override string TVR { get; set; }

        [DisplayName("TVJ")]
        public override string TVJ { get; set; }

        [DisplayName("TVT")]
        public override string TVT { get; set; }

        [DisplayName("TZSILENZIO")]
        public override string TZSILENZIO { get; set; }

        [DisplayName("TASILENZIO")]
        public override string TASILENZIO { get; set; }

        [DisplayName("TVZ")]
        public override string TVZ { get; set; }

        [DisplayName("TVA")]
        public override string TVA { get; set; }

        [DisplayName("TVM")]
        public override string TVM { get; set; }

        [DisplayName("TVRK")]
        public override string TVRK { get; set; }

        [DisplayName("TVLK")]
        public override string TVLK { get; set; }

        [DisplayName("TVREx")]
        public override string TVREx { get; set; }

        [DisplayName("VMR")]
        public override string VMR { get; set; }

        [DisplayName("VME")]
        public override string VME { get; set; }

        [DisplayName("VMRK")]
        public override string VMRK { get; set; }

        [DisplayName("VMLK")]
        public override string VMLK { get; set; }

        [DisplayName("V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung")]
        public override string V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung { get; set; }

        [DisplayName("Elektrisch_Pneumatisch")]
        public override string Elektrisch_Pneumatisch { get; set; }

        [DisplayName("ExBereich")]
        public override string ExBereich { get; set; }

        [DisplayName("XAIRCONTROL_Integration")]
        public override string XAIRCONTROL_Integration { get; set; }

        [DisplayName("Fabrikat")]
        public override string Fabrikat { get; set; }

        [DisplayName("FENTARIOAusführung")]
        public override string FENTARIOAusführung { get; set; }

        [DisplayName("Typenbezeichnung")]
        public override string Typenbezeichnung { get; set; }

        [DisplayName("Artikel_nummer")]
        public override string Artikel_nummer { get; set; }

        [DisplayName("Kabel_Klemmen_RJ12_Pneumatisch")]
        public override string Kabel_Klemmen_RJ12_Pneumatisch { get; set; }

        [DisplayName("Versorgung")]
        public override string Versorgung { get; set; }

        /// <summary>
        /// Anschlussleistung is a nullable double, while Anschlussleistung1 further down is a
        /// string. Copying a value between the two needs conversion.
        /// </summary>
        [DisplayName("Anschlussleistung")]
        public override double? Anschlussleistung { get; set; }

        /// <summary>
        /// From V0_10 to the last bus option before Typ, each signal or bus option has its own
        /// string column. Finding the options a row supports means testing the text of each column
        /// in turn.
        /// </summary>
        [DisplayName("V0_10")]
        public override string V0_10 { get; set; }

        [DisplayName("V2_10")]
        public override string V2_10 { get; set; }

        [DisplayName("MPBus")]
        public override string MPBus { get; set; }

        [DisplayName("ModbusRTU")]
        public override string ModbusRTU { get; set; }

        [DisplayName("ModbusIP")]
        public override string ModbusIP { get; set; }

        [DisplayName("BACnet_MS_TP")]
        public override string BACnet_MS_TP { get; set; }

        [DisplayName("BACnet_IP")]
        public override string BACnet_IP { get; set; }

        [DisplayName("KNX")]
        public override string KNX { get; set; }

        [DisplayName("LonWorks_FTT10A")]
        public override string LonWorks_FTT10A { get; set; }

        [DisplayName("SAUTER_SLC")]
        public override string SAUTER_SLC { get; set; }

        /// <summary>
        /// Typ, Typ1, Artikel_nummer, Artikel_nummer1 and Artikelnummer are five distinct columns
        /// that differ only by a suffix or an underscore. Binding by name must use the exact
        /// spelling.
        /// </summary>
        [DisplayName("Typ")]
        public override string Typ { get; set; }

        [DisplayName("Artikel_nummer1")]
        public override string Artikel_nummer1 { get; set; }

        [DisplayName("Transmitterart_DDynamisch_SStatisch")]
        public override string Transmitterart_DDynamisch_SStatisch { get; set; }

        [DisplayName("Lageunabhängig")]
        public override string Lageunabhängig { get; set; }

        /// <summary>
        /// The limits Messbereichs_Grenzeunten and Messbereichs_Grenzeoben_ are nullable doubles,
        /// while Einstellbereich and Einstellbereich1 between them are strings. Only the two limits
        /// can be compared as numbers.
        /// </summary>
        [DisplayName("Messbereichs_Grenzeunten")]
        public override double? Messbereichs_Grenzeunten { get; set; }

        [DisplayName("Zerovalue")]
        public override string Zerovalue { get; set; }

        [DisplayName("TransmitterNutzung_Minimalwert")]
        public override string TransmitterNutzung_Minimalwert { get; set; }

        [DisplayName("Einstellbereich")]
        public override string Einstellbereich { get; set; }

        [DisplayName("Bezug")]
        public override string Bezug { get; set; }

        [DisplayName("Einstellbereich1")]
        public override string Einstellbereich1 { get; set; }

        [DisplayName("Bezug1")]
        public override string Bezug1 { get; set; }

        [DisplayName("TransmitterNutzung_Maximalwert")]
        public override string TransmitterNutzung_Maximalwert { get; set; }

        /// <summary>
        /// The trailing underscore is part of the property name and must be kept when referring to
        /// it.
        /// </summary>
        [DisplayName("Messbereichs_Grenzeoben_")]
        public override double? Messbereichs_Grenzeoben_ { get; set; }

        [DisplayName("Typ1")]
        public override string Typ1 { get; set; }

        [DisplayName("Artikelnummer")]
        public override string Artikelnummer { get; set; }

        /// <summary>
        /// Dreh_moment is the only numeric field in the block from Typ1 to Manuell; its neighbours
        /// are all strings.
        /// </summary>
        [DisplayName("Dreh_moment")]
        public override double? Dreh_moment { get; set; }

        [DisplayName("Anschlussleistung1")]
        public override string Anschlussleistung1 { get; set; }

        [DisplayName("Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer")]
        public override string Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer { get; set; }

        [DisplayName("Manuell")]
        public override string Manuell { get; set; }

        [DisplayName("TegtmeierSoftware")]
        public override string TegtmeierSoftware { get; set; }

        [DisplayName("ServiceTool_VARYCONTROL")]
        public override string ServiceTool_VARYCONTROL { get; set; }

        [DisplayName("FentarioVAV")]
        public override string FentarioVAV { get; set; }

        [DisplayName("HerstellerTool")]
        public override string HerstellerTool { get; set; }

        [DisplayName("Justageaufkleber")]
        public override string Justageaufkleber { get; set; }

        /// <summary>
        /// EAdapter, Anschlussart, Adaptermodul_PC and Protokoll are plain strings, so connection
        /// details are stored as free text with no structure enforced here.
        /// </summary>
        [DisplayName("EAdapter")]
        public override string EAdapter { get; set; }

        [DisplayName("Anschlussart")]
        public override string Anschlussart { get; set; }

        [DisplayName("Adaptermodul_PC")]
        public override string Adaptermodul_PC { get; set; }

        [DisplayName("Protokoll")]
        public override string Protokoll { get; set; }

        [DisplayName("Kommentartexte")]
        public override string Kommentartexte { get; set; }

        /// <summary>
        /// CYSADEXActive and PCFActive are nullable doubles, not booleans. An activity test
        /// therefore compares numbers and must treat null as its own case.
        /// </summary>
        [DisplayName("CYSADEXActive")]
        public override double? CYSADEXActive { get; set; }

        [DisplayName("PCFActive")]
        public override double? PCFActive { get; set; }
        [DisplayName("Betriebsart")]
        public override string Betriebsart { get; set; }
    }
}
