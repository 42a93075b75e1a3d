/*
 * Maps rows of the Volumeflowcontrollers_Controller table to read-only objects for lookups. A
 * nested Column enum drives both the generated SELECT column list and the ordinal each property
 * reads, so position in the enum is position in the result row. GetList runs the query over a
 * caller-supplied DbConnection, either unfiltered or with a condition's query text appended, and
 * returns a DataCollection whose items are built from the reader. Most columns come back as
 * strings through GetNullOrStringValue. A handful of numeric columns come back as double?.
 */
using System;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
/// <summary>
/// Each instance wraps one result row. Every property getter reads the value at the ordinal of its
/// Column member through the base class. Every setter is empty, so assigning a property leaves the
/// row value as read.
/// </summary>
public class Volumeflowcontrollers_ControllerLegacy : DataCollectionItem
{
    /// <summary>
    /// The parameterless constructor and the reader constructor are both marked
    /// EditorBrowsableState.Never, which hides them from editor completion lists but not from code.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)] public Volumeflowcontrollers_ControllerLegacy() { }
    /// <summary>
    /// The reader is passed straight to the base class. All getters then read from the row it was
    /// on, so this constructor is what gives the properties their data.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)] public Volumeflowcontrollers_ControllerLegacy(System.Data.IDataReader rdr) : base(rdr) { }
    /// <summary>
    /// Ordinal example: IndexIndex is the first Column member, so (int)Column.IndexIndex is 0 and
    /// reads the first name of the SELECT list. It is read as a nullable double, not an integer.
    /// </summary>
    [DisplayName("IndexIndex")] public virtual double? IndexIndex { get => GetNullableValue<double>((int)Column.IndexIndex); set{} }
    /// <summary>
    /// This getter and every string getter in this class use GetNullOrStringValue. No column here
    /// goes through GetStringValue or GetNonNullableValue.
    /// </summary>
    [DisplayName("Anbauteil")] public virtual string Anbauteil { get => GetNullOrStringValue((int)Column.Anbauteil); set{} }
    [DisplayName("Kategorie")] public virtual string Kategorie { get => GetNullOrStringValue((int)Column.Kategorie); set{} }
    [DisplayName("Standard_Sonder_ausgelaufen_in_Planung_")] public virtual string Standard_Sonder_ausgelaufen_in_Planung_ { get => GetNullOrStringValue((int)Column.Standard_Sonder_ausgelaufen_in_Planung_); set{} }
    [DisplayName("Kommentar1")] public virtual string Kommentar1 { get => GetNullOrStringValue((int)Column.Kommentar1); set{} }
    [DisplayName("LVC")] public virtual string LVC { get => GetNullOrStringValue((int)Column.LVC); set{} }
    [DisplayName("TVE")] public virtual string TVE { get => GetNullOrStringValue((int)Column.TVE); set{} }
    [DisplayName("TVR")] public virtual string TVR { get => GetNullOrStringValue((int)Column.TVR); set{} }
    [DisplayName("TVJ")] public virtual string TVJ { get => GetNullOrStringValue((int)Column.TVJ); set{} }
    [DisplayName("TVT")] public virtual string TVT { get => GetNullOrStringValue((int)Column.TVT); set{} }
    [DisplayName("TZSILENZIO")] public virtual string TZSILENZIO { get => GetNullOrStringValue((int)Column.TZSILENZIO); set{} }
    [DisplayName("TASILENZIO")] public virtual string TASILENZIO { get => GetNullOrStringValue((int)Column.TASILENZIO); set{} }
    [DisplayName("TVZ")] public virtual string TVZ { get => GetNullOrStringValue((int)Column.TVZ); set{} }
    [DisplayName("TVA")] public virtual string TVA { get => GetNullOrStringValue((int)Column.TVA); set{} }
    [DisplayName("TVM")] public virtual string TVM { get => GetNullOrStringValue((int)Column.TVM); set{} }
    [DisplayName("TVRK")] public virtual string TVRK { get => GetNullOrStringValue((int)Column.TVRK); set{} }
    [DisplayName("TVLK")] public virtual string TVLK { get => GetNullOrStringValue((int)Column.TVLK); set{} }
    [DisplayName("TVREx")] public virtual string TVREx { get => GetNullOrStringValue((int)Column.TVREx); set{} }
    [DisplayName("VMR")] public virtual string VMR { get => GetNullOrStringValue((int)Column.VMR); set{} }
    [DisplayName("VME")] public virtual string VME { get => GetNullOrStringValue((int)Column.VME); set{} }
    [DisplayName("VMRK")] public virtual string VMRK { get => GetNullOrStringValue((int)Column.VMRK); set{} }
    [DisplayName("VMLK")] public virtual string VMLK { get => GetNullOrStringValue((int)Column.VMLK); set{} }
    /// <summary>
    /// The long name is used verbatim both as the property and, through the enum, as the column
    /// name written into the SELECT text. Renaming the enum member therefore changes the query.
    /// </summary>
    [DisplayName("V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung")] public virtual string V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung { get => GetNullOrStringValue((int)Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung); set{} }
    [DisplayName("Elektrisch_Pneumatisch")] public virtual string Elektrisch_Pneumatisch { get => GetNullOrStringValue((int)Column.Elektrisch_Pneumatisch); set{} }
    [DisplayName("ExBereich")] public virtual string ExBereich { get => GetNullOrStringValue((int)Column.ExBereich); set{} }
    [DisplayName("XAIRCONTROL_Integration")] public virtual string XAIRCONTROL_Integration { get => GetNullOrStringValue((int)Column.XAIRCONTROL_Integration); set{} }
    [DisplayName("Fabrikat")] public virtual string Fabrikat { get => GetNullOrStringValue((int)Column.Fabrikat); set{} }
    [DisplayName("FENTARIOAusführung")] public virtual string FENTARIOAusführung { get => GetNullOrStringValue((int)Column.FENTARIOAusführung); set{} }
    [DisplayName("Typenbezeichnung")] public virtual string Typenbezeichnung { get => GetNullOrStringValue((int)Column.Typenbezeichnung); set{} }
    [DisplayName("Artikel_nummer")] public virtual string Artikel_nummer { get => GetNullOrStringValue((int)Column.Artikel_nummer); set{} }
    [DisplayName("Kabel_Klemmen_RJ12_Pneumatisch")] public virtual string Kabel_Klemmen_RJ12_Pneumatisch { get => GetNullOrStringValue((int)Column.Kabel_Klemmen_RJ12_Pneumatisch); set{} }
    [DisplayName("Versorgung")] public virtual string Versorgung { get => GetNullOrStringValue((int)Column.Versorgung); set{} }
    /// <summary>
    /// Anschlussleistung is read as double? while Anschlussleistung1 further down is read as a
    /// string. They are separate columns at ordinals 32 and 66, and each type argument must suit
    /// its own column.
    /// </summary>
    [DisplayName("Anschlussleistung")] public virtual double? Anschlussleistung { get => GetNullableValue<double>((int)Column.Anschlussleistung); set{} }
    [DisplayName("V0_10")] public virtual string V0_10 { get => GetNullOrStringValue((int)Column.V0_10); set{} }
    [DisplayName("V2_10")] public virtual string V2_10 { get => GetNullOrStringValue((int)Column.V2_10); set{} }
    [DisplayName("MPBus")] public virtual string MPBus { get => GetNullOrStringValue((int)Column.MPBus); set{} }
    [DisplayName("ModbusRTU")] public virtual string ModbusRTU { get => GetNullOrStringValue((int)Column.ModbusRTU); set{} }
    [DisplayName("ModbusIP")] public virtual string ModbusIP { get => GetNullOrStringValue((int)Column.ModbusIP); set{} }
    [DisplayName("BACnet_MS_TP")] public virtual string BACnet_MS_TP { get => GetNullOrStringValue((int)Column.BACnet_MS_TP); set{} }
    [DisplayName("BACnet_IP")] public virtual string BACnet_IP { get => GetNullOrStringValue((int)Column.BACnet_IP); set{} }
    [DisplayName("KNX")] public virtual string KNX { get => GetNullOrStringValue((int)Column.KNX); set{} }
    [DisplayName("LonWorks_FTT10A")] public virtual string LonWorks_FTT10A { get => GetNullOrStringValue((int)Column.LonWorks_FTT10A); set{} }
    [DisplayName("SAUTER_SLC")] public virtual string SAUTER_SLC { get => GetNullOrStringValue((int)Column.SAUTER_SLC); set{} }
    [DisplayName("Typ")] public virtual string Typ { get => GetNullOrStringValue((int)Column.Typ); set{} }
    /// <summary>
    /// Artikel_nummer, Artikel_nummer1 and Artikelnummer are three distinct enum members and so
    /// three distinct columns at ordinals 29, 44 and 65. The same holds for Typ and Typ1,
    /// Einstellbereich and Einstellbereich1, and Bezug and Bezug1.
    /// </summary>
    [DisplayName("Artikel_nummer1")] public virtual string Artikel_nummer1 { get => GetNullOrStringValue((int)Column.Artikel_nummer1); set{} }
    [DisplayName("Transmitterart_DDynamisch_SStatisch")] public virtual string Transmitterart_DDynamisch_SStatisch { get => GetNullOrStringValue((int)Column.Transmitterart_DDynamisch_SStatisch); set{} }
    [DisplayName("Lageunabhängig")] public virtual string Lageunabhängig { get => GetNullOrStringValue((int)Column.Lageunabhängig); set{} }
    /// <summary>
    /// Messbereichs_Grenzeunten and Messbereichs_Grenzeoben_ are the only range columns read as
    /// double?. The neighbouring TransmitterNutzung, Einstellbereich and Bezug columns are read as
    /// strings.
    /// </summary>
    [DisplayName("Messbereichs_Grenzeunten")] public virtual double? Messbereichs_Grenzeunten { get => GetNullableValue<double>((int)Column.Messbereichs_Grenzeunten); set{} }
    [DisplayName("Zerovalue")] public virtual string Zerovalue { get => GetNullOrStringValue((int)Column.Zerovalue); set{} }
    [DisplayName("TransmitterNutzung_Minimalwert")] public virtual string TransmitterNutzung_Minimalwert { get => GetNullOrStringValue((int)Column.TransmitterNutzung_Minimalwert); set{} }
    [DisplayName("Einstellbereich")] public virtual string Einstellbereich { get => GetNullOrStringValue((int)Column.Einstellbereich); set{} }
    [DisplayName("Bezug")] public virtual string Bezug { get => GetNullOrStringValue((int)Column.Bezug); set{} }
    [DisplayName("Einstellbereich1")] public virtual string Einstellbereich1 { get => GetNullOrStringValue((int)Column.Einstellbereich1); set{} }
    [DisplayName("Bezug1")] public virtual string Bezug1 { get => GetNullOrStringValue((int)Column.Bezug1); set{} }
    [DisplayName("TransmitterNutzung_Maximalwert")] public virtual string TransmitterNutzung_Maximalwert { get => GetNullOrStringValue((int)Column.TransmitterNutzung_Maximalwert); set{} }
    [DisplayName("Messbereichs_Grenzeoben_")] public virtual double? Messbereichs_Grenzeoben_ { get => GetNullableValue<double>((int)Column.Messbereichs_Grenzeoben_); set{} }
    [DisplayName("Typ1")] public virtual string Typ1 { get => GetNullOrStringValue((int)Column.Typ1); set{} }
    [DisplayName("Artikelnummer")] public virtual string Artikelnummer { get => GetNullOrStringValue((int)Column.Artikelnummer); set{} }
    /// <summary>
    /// Dreh_moment is read as a nullable double at ordinal 58, the position of its member in the
    /// Column enum.
    /// </summary>
    [DisplayName("Dreh_moment")] public virtual double? Dreh_moment { get => GetNullableValue<double>((int)Column.Dreh_moment); set{} }
    [DisplayName("Anschlussleistung1")] public virtual string Anschlussleistung1 { get => GetNullOrStringValue((int)Column.Anschlussleistung1); set{} }
    [DisplayName("Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer")] public virtual string Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer { get => GetNullOrStringValue((int)Column.Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer); set{} }
    [DisplayName("Manuell")] public virtual string Manuell { get => GetNullOrStringValue((int)Column.Manuell); set{} }
    [DisplayName("TegtmeierSoftware")] public virtual string TegtmeierSoftware { get => GetNullOrStringValue((int)Column.TegtmeierSoftware); set{} }
    [DisplayName("ServiceTool_VARYCONTROL")] public virtual string ServiceTool_VARYCONTROL { get => GetNullOrStringValue((int)Column.ServiceTool_VARYCONTROL); set{} }
    [DisplayName("FentarioVAV")] public virtual string FentarioVAV { get => GetNullOrStringValue((int)Column.FentarioVAV); set{} }
    [DisplayName("HerstellerTool")] public virtual string HerstellerTool { get => GetNullOrStringValue((int)Column.HerstellerTool); set{} }
    [DisplayName("Justageaufkleber")] public virtual string Justageaufkleber { get => GetNullOrStringValue((int)Column.Justageaufkleber); set{} }
    [DisplayName("EAdapter")] public virtual string EAdapter { get => GetNullOrStringValue((int)Column.EAdapter); set{} }
    [DisplayName("Anschlussart")] public virtual string Anschlussart { get => GetNullOrStringValue((int)Column.Anschlussart); set{} }
    [DisplayName("Adaptermodul_PC")] public virtual string Adaptermodul_PC { get => GetNullOrStringValue((int)Column.Adaptermodul_PC); set{} }
    [DisplayName("Protokoll")] public virtual string Protokoll { get => GetNullOrStringValue((int)Column.Protokoll); set{} }
    [DisplayName("Kommentartexte")] public virtual string Kommentartexte { get => GetNullOrStringValue((int)Column.Kommentartexte); set{} }
    /// <summary>
    /// CYSADEXActive and PCFActive are read as double?, not as bool. Callers comparing them must
    /// handle null separately from any numeric value.
    /// </summary>
    [DisplayName("CYSADEXActive")] public virtual double? CYSADEXActive { get => GetNullableValue<double>((int)Column.CYSADEXActive); set{} }
    [DisplayName("PCFActive")] public virtual double? PCFActive { get => GetNullableValue<double>((int)Column.PCFActive); set{} }
    /// <summary>
    /// Betriebsart is the last enum member. Its ordinal, 74, is the highest that any getter reads,
    /// and it matches the 75 names in the generated SELECT.
    /// </summary>
    [DisplayName("Betriebsart")] public virtual string Betriebsart { get => GetNullOrStringValue((int)Column.Betriebsart); set{} }

    /// <summary>
    /// Returns every row of the table in enum column order, using the caller's open or openable
    /// connection, with no filter applied.
    /// </summary>
    internal static DataCollection<Volumeflowcontrollers_ControllerLegacy> GetList(DbConnection cn) => new DataCollection<Volumeflowcontrollers_ControllerLegacy> (sql, cn);
    /// <summary>
    /// The string from whereCondition.ToQuery() is concatenated directly after the closing bracket
    /// of the table name. Nothing is inserted between them, so the condition's own text must begin
    /// the filter clause. The condition object is dereferenced without a check.
    /// </summary>
    internal static DataCollection<Volumeflowcontrollers_ControllerLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn) => new DataCollection<Volumeflowcontrollers_ControllerLegacy> (sql + whereCondition.ToQuery(), cn);

    /// <summary>
    /// Evaluated once when the type is initialised. Enum.GetNames returns the members in
    /// declaration order, joined with ", ". The text therefore begins "select IndexIndex,
    /// Anbauteil, Kategorie, ..." and ends with "Betriebsart from
    /// [Volumeflowcontrollers_Controller]". The column names are not bracketed, unlike the table
    /// name.
    /// </summary>
    private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [Volumeflowcontrollers_Controller]";
    /// <summary>
    /// The member order defines both the SELECT order and the ordinal each getter reads. Adding a
    /// member means adding a matching property, and any column at a later position moves by one in
    /// both places at once. Every member name must exist as a column in the table, or the query
    /// fails when GetList runs it.
    /// </summary>
    public enum Column
    {
        IndexIndex,
        Anbauteil,
        Kategorie,
        Standard_Sonder_ausgelaufen_in_Planung_,
        Kommentar1,
        LVC,
        TVE,
        TVR,
        TVJ,
        TVT,
        TZSILENZIO,
        TASILENZIO,
        TVZ,
        TVA,
        TVM,
        TVRK,
        TVLK,
        TVREx,
        VMR,
        VME,
        VMRK,
        VMLK,
        V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung,
        Elektrisch_Pneumatisch,
        ExBereich,
        XAIRCONTROL_Integration,
        Fabrikat,
        FENTARIOAusführung,
        Typenbezeichnung,
        Artikel_nummer,
        Kabel_Klemmen_RJ12_Pneumatisch,
        Versorgung,
        Anschlussleistung,
        V0_10,
        V2_10,
        MPBus,
        ModbusRTU,
        ModbusIP,
        BACnet_MS_TP,
        BACnet_IP,
        KNX,
        LonWorks_FTT10A,
        SAUTER_SLC,
        Typ,
        Artikel_nummer1,
        Transmitterart_DDynamisch_SStatisch,
        /// <summary>
        /// Names containing non-ASCII letters, such as this one, FENTARIOAusführung and
        /// Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer, are passed unchanged into the SQL text.
        /// The database must accept them as column names without quoting.
        /// </summary>
        Lageunabhängig,
        Messbereichs_Grenzeunten,
        Zerovalue,
        TransmitterNutzung_Minimalwert,
        Einstellbereich,
        Bezug,
        Einstellbereich1,
        Bezug1,
        TransmitterNutzung_Maximalwert,
        Messbereichs_Grenzeoben_,
        Typ1,
        Artikelnummer,
        Dreh_moment,
        Anschlussleistung1,
        Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer,
        Manuell,
        TegtmeierSoftware,
        ServiceTool_VARYCONTROL,
        FentarioVAV,
        HerstellerTool,
        Justageaufkleber,
        EAdapter,
        Anschlussart,
        Adaptermodul_PC,
        Protokoll,
        Kommentartexte,
        CYSADEXActive,
        PCFActive,
        /// <summary>
        /// The closing member. It is followed by a blank line and no trailing comma, and its
        /// position sets the count of columns that GetList selects.
        /// </summary>
        Betriebsart

    }
}
}
