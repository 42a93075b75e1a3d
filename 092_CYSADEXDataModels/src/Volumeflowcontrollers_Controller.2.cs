/*
 * Maps one row of the Volumeflowcontrollers_Controller table to an Entity Framework Core entity.
 * It does this by subclassing Volumeflowcontrollers_ControllerLegacy and overriding each of its
 * properties as an auto-implemented property. The overrides exist to attach annotations: [Key]
 * marks the identity column, and [DisplayName] gives every property a label equal to its own name.
 * Nearly all columns are strings, and a handful of numeric columns are nullable doubles. The class
 * holds no logic, so values pass unchanged between the database, the base type's members and
 * whatever reads the display names.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// [Table] fixes the mapped table name so it does not depend on the class name or on a DbSet
    /// name; here both happen to match.
    /// </summary>
    [Table("Volumeflowcontrollers_Controller")]
    public class Volumeflowcontrollers_Controller : Volumeflowcontrollers_ControllerLegacy
    {

        /// <summary>
        /// IndexIndex is the primary key EF Core uses to identify and track rows of this type; it
        /// is declared as double?, so on a new instance it starts as null rather than 0.
        /// </summary>
        [Key]
        [DisplayName("IndexIndex")]
        public override double? IndexIndex { get; set; }


        /// <summary>
        /// Every property here is an auto-implemented override, so code that reads or writes
        /// through a Volumeflowcontrollers_ControllerLegacy reference reaches these declarations by
        /// virtual dispatch. By EF Core convention, unless configured otherwise, each property maps
        /// to a column of the same name.
        /// </summary>
        [DisplayName("Anbauteil")]
        public override string Anbauteil { get; set; }


        [DisplayName("Kategorie")]
        public override string Kategorie { get; set; }


        [DisplayName("Standard_Sonder_ausgelaufen_in_Planung_")]
        public override string Standard_Sonder_ausgelaufen_in_Planung_ { get; set; }


        /// <summary>
        /// Numbered names such as Kommentar1, Artikel_nummer1, Typ1, Einstellbereich1 and Bezug1
        /// are separate columns from their unnumbered counterparts, not aliases of them.
        /// </summary>
        [DisplayName("Kommentar1")]
        public override string Kommentar1 { get; set; }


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


        /// <summary>
        /// DisplayName strings are copied verbatim from the property name, underscores included, so
        /// anything that shows them shows the raw identifier.
        /// </summary>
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


        /// <summary>
        /// Identifiers with non-ASCII letters, such as this one and Lageunabhängig, are legal C#
        /// names, and the convention-based column name carries the same characters.
        /// </summary>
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
        /// string; they are independent columns of different types.
        /// </summary>
        [DisplayName("Anschlussleistung")]
        public override double? Anschlussleistung { get; set; }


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


        [DisplayName("Typ")]
        public override string Typ { get; set; }


        [DisplayName("Artikel_nummer1")]
        public override string Artikel_nummer1 { get; set; }


        [DisplayName("Transmitterart_DDynamisch_SStatisch")]
        public override string Transmitterart_DDynamisch_SStatisch { get; set; }


        [DisplayName("Lageunabhängig")]
        public override string Lageunabhängig { get; set; }


        /// <summary>
        /// The two Messbereichs_Grenze bounds are nullable doubles, and C# lifted operators carry a
        /// missing bound through. For example, Messbereichs_Grenzeoben_ - Messbereichs_Grenzeunten
        /// is null if either value is null, and a comparison against a null bound is false.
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


        [DisplayName("Messbereichs_Grenzeoben_")]
        public override double? Messbereichs_Grenzeoben_ { get; set; }


        [DisplayName("Typ1")]
        public override string Typ1 { get; set; }


        [DisplayName("Artikelnummer")]
        public override string Artikelnummer { get; set; }


        /// <summary>
        /// Dreh_moment is numeric and nullable, so an empty column reads back as null rather than
        /// 0.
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
        /// CYSADEXActive and PCFActive are nullable doubles, not bools, so any test on them is
        /// numeric, and null is a third state distinct from 0.
        /// </summary>
        [DisplayName("CYSADEXActive")]
        public override double? CYSADEXActive { get; set; }


        [DisplayName("PCFActive")]
        public override double? PCFActive { get; set; }


        /// <summary>
        /// Betriebsart is the last mapped property; no attribute in this class sets a length, a
        /// required flag or a validation rule on any string column.
        /// </summary>
        [DisplayName("Betriebsart")]
        public override string Betriebsart { get; set; }

    }

}
