/*
 * Maps rows of the [Volumeflowcontrollers_Controller] table to objects whose properties fetch
 * values by column index through accessors inherited from DataCollectionItem. The nested Column
 * enum supplies both the SELECT list in sql and the integers the getters pass, so a column's
 * position in the query always equals the index its getter asks for. GetList takes that shared
 * query text, optionally appends a condition, and hands it with the caller's connection to
 * DataCollection. Seven columns are read as nullable doubles and all others as nullable strings,
 * and no setter stores anything.
 */
#nullable enable
using System;
using System.Linq;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.Utils;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Holds no instance fields of its own; every property value comes from the base class
	/// accessors, keyed by a Column value cast to int.
	/// </summary>
	public class Volumeflowcontrollers_ControllerLegacy: DataCollectionItem
	{
		#region Instance Constructors

		/// <summary>
		/// Does nothing beyond the base constructor; EditorBrowsableState.Never keeps it out of
		/// code completion while leaving it callable.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Volumeflowcontrollers_ControllerLegacy() : base() {}
		/// <summary>
		/// Hands the reader to the base class unchanged; this class adds no reading of its own, and
		/// the indexes its getters later pass follow the column order of the query built in sql.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Volumeflowcontrollers_ControllerLegacy(System.Data.IDataReader rdr) : base(rdr) { }

		#endregion

		#region Instance Properties

		/// <summary>
		/// Reads index 0, since IndexIndex is the first Column member. The empty setter discards
		/// any assignment, so this property and every other one in this region keep whatever the
		/// base class holds, even though each exposes a setter.
		/// </summary>
		[DisplayName("IndexIndex")]
		public virtual double? IndexIndex { get { return GetNullableValue<double>((int)Column.IndexIndex); } set { } }

		/// <summary>
		/// With nullable annotations on, string? tells callers that GetNullOrStringValue may return
		/// null; Anbauteil reads index 1.
		/// </summary>
		[DisplayName("Anbauteil")]
		public virtual string? Anbauteil { get { return GetNullOrStringValue((int)Column.Anbauteil); } set { } }

		[DisplayName("Kategorie")]
		public virtual string? Kategorie { get { return GetNullOrStringValue((int)Column.Kategorie); } set { } }

		[DisplayName("Standard_Sonder_ausgelaufen_in_Planung_")]
		public virtual string? Standard_Sonder_ausgelaufen_in_Planung_ { get { return GetNullOrStringValue((int)Column.Standard_Sonder_ausgelaufen_in_Planung_); } set { } }

		[DisplayName("Kommentar1")]
		public virtual string? Kommentar1 { get { return GetNullOrStringValue((int)Column.Kommentar1); } set { } }

		[DisplayName("LVC")]
		public virtual string? LVC { get { return GetNullOrStringValue((int)Column.LVC); } set { } }

		[DisplayName("TVE")]
		public virtual string? TVE { get { return GetNullOrStringValue((int)Column.TVE); } set { } }

		[DisplayName("TVR")]
		public virtual string? TVR { get { return GetNullOrStringValue((int)Column.TVR); } set { } }

		[DisplayName("TVJ")]
		public virtual string? TVJ { get { return GetNullOrStringValue((int)Column.TVJ); } set { } }

		[DisplayName("TVT")]
		public virtual string? TVT { get { return GetNullOrStringValue((int)Column.TVT); } set { } }

		[DisplayName("TZSILENZIO")]
		public virtual string? TZSILENZIO { get { return GetNullOrStringValue((int)Column.TZSILENZIO); } set { } }

		[DisplayName("TASILENZIO")]
		public virtual string? TASILENZIO { get { return GetNullOrStringValue((int)Column.TASILENZIO); } set { } }

		[DisplayName("TVZ")]
		public virtual string? TVZ { get { return GetNullOrStringValue((int)Column.TVZ); } set { } }

		[DisplayName("TVA")]
		public virtual string? TVA { get { return GetNullOrStringValue((int)Column.TVA); } set { } }

		[DisplayName("TVM")]
		public virtual string? TVM { get { return GetNullOrStringValue((int)Column.TVM); } set { } }

		[DisplayName("TVRK")]
		public virtual string? TVRK { get { return GetNullOrStringValue((int)Column.TVRK); } set { } }

		[DisplayName("TVLK")]
		public virtual string? TVLK { get { return GetNullOrStringValue((int)Column.TVLK); } set { } }

		[DisplayName("TVREx")]
		public virtual string? TVREx { get { return GetNullOrStringValue((int)Column.TVREx); } set { } }

		[DisplayName("VMR")]
		public virtual string? VMR { get { return GetNullOrStringValue((int)Column.VMR); } set { } }

		[DisplayName("VME")]
		public virtual string? VME { get { return GetNullOrStringValue((int)Column.VME); } set { } }

		[DisplayName("VMRK")]
		public virtual string? VMRK { get { return GetNullOrStringValue((int)Column.VMRK); } set { } }

		[DisplayName("VMLK")]
		public virtual string? VMLK { get { return GetNullOrStringValue((int)Column.VMLK); } set { } }

		/// <summary>
		/// Renaming only this property is harmless, because the getter refers to the enum member.
		/// Renaming Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung changes the
		/// SELECT text, and the new name must exist as a column.
		/// </summary>
		[DisplayName("V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung")]
		public virtual string? V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung { get { return GetNullOrStringValue((int)Column.V_Volumenstrom_PD_Kanaldruck_PR_Raumdruck_M_Messeinrichtung); } set { } }

		[DisplayName("Elektrisch_Pneumatisch")]
		public virtual string? Elektrisch_Pneumatisch { get { return GetNullOrStringValue((int)Column.Elektrisch_Pneumatisch); } set { } }

		[DisplayName("ExBereich")]
		public virtual string? ExBereich { get { return GetNullOrStringValue((int)Column.ExBereich); } set { } }

		[DisplayName("XAIRCONTROL_Integration")]
		public virtual string? XAIRCONTROL_Integration { get { return GetNullOrStringValue((int)Column.XAIRCONTROL_Integration); } set { } }

		[DisplayName("Fabrikat")]
		public virtual string? Fabrikat { get { return GetNullOrStringValue((int)Column.Fabrikat); } set { } }

		[DisplayName("FENTARIOAusführung")]
		public virtual string? FENTARIOAusführung { get { return GetNullOrStringValue((int)Column.FENTARIOAusführung); } set { } }

		[DisplayName("Typenbezeichnung")]
		public virtual string? Typenbezeichnung { get { return GetNullOrStringValue((int)Column.Typenbezeichnung); } set { } }

		[DisplayName("Artikel_nummer")]
		public virtual string? Artikel_nummer { get { return GetNullOrStringValue((int)Column.Artikel_nummer); } set { } }

		[DisplayName("Kabel_Klemmen_RJ12_Pneumatisch")]
		public virtual string? Kabel_Klemmen_RJ12_Pneumatisch { get { return GetNullOrStringValue((int)Column.Kabel_Klemmen_RJ12_Pneumatisch); } set { } }

		[DisplayName("Versorgung")]
		public virtual string? Versorgung { get { return GetNullOrStringValue((int)Column.Versorgung); } set { } }

		/// <summary>
		/// Reads index 32 as double?, counting from IndexIndex at 0. Anschlussleistung1 further
		/// down is read as a string, so the two similarly named values are not interchangeable in
		/// code.
		/// </summary>
		[DisplayName("Anschlussleistung")]
		public virtual double? Anschlussleistung { get { return GetNullableValue<double>((int)Column.Anschlussleistung); } set { } }

		[DisplayName("V0_10")]
		public virtual string? V0_10 { get { return GetNullOrStringValue((int)Column.V0_10); } set { } }

		[DisplayName("V2_10")]
		public virtual string? V2_10 { get { return GetNullOrStringValue((int)Column.V2_10); } set { } }

		[DisplayName("MPBus")]
		public virtual string? MPBus { get { return GetNullOrStringValue((int)Column.MPBus); } set { } }

		[DisplayName("ModbusRTU")]
		public virtual string? ModbusRTU { get { return GetNullOrStringValue((int)Column.ModbusRTU); } set { } }

		[DisplayName("ModbusIP")]
		public virtual string? ModbusIP { get { return GetNullOrStringValue((int)Column.ModbusIP); } set { } }

		[DisplayName("BACnet_MS_TP")]
		public virtual string? BACnet_MS_TP { get { return GetNullOrStringValue((int)Column.BACnet_MS_TP); } set { } }

		[DisplayName("BACnet_IP")]
		public virtual string? BACnet_IP { get { return GetNullOrStringValue((int)Column.BACnet_IP); } set { } }

		[DisplayName("KNX")]
		public virtual string? KNX { get { return GetNullOrStringValue((int)Column.KNX); } set { } }

		[DisplayName("LonWorks_FTT10A")]
		public virtual string? LonWorks_FTT10A { get { return GetNullOrStringValue((int)Column.LonWorks_FTT10A); } set { } }

		[DisplayName("SAUTER_SLC")]
		public virtual string? SAUTER_SLC { get { return GetNullOrStringValue((int)Column.SAUTER_SLC); } set { } }

		[DisplayName("Typ")]
		public virtual string? Typ { get { return GetNullOrStringValue((int)Column.Typ); } set { } }

		[DisplayName("Artikel_nummer1")]
		public virtual string? Artikel_nummer1 { get { return GetNullOrStringValue((int)Column.Artikel_nummer1); } set { } }

		[DisplayName("Transmitterart_DDynamisch_SStatisch")]
		public virtual string? Transmitterart_DDynamisch_SStatisch { get { return GetNullOrStringValue((int)Column.Transmitterart_DDynamisch_SStatisch); } set { } }

		[DisplayName("Lageunabhängig")]
		public virtual string? Lageunabhängig { get { return GetNullOrStringValue((int)Column.Lageunabhängig); } set { } }

		/// <summary>
		/// Messbereichs_Grenzeunten and Messbereichs_Grenzeoben_ are both double?. Lifted
		/// comparisons such as lower &lt; upper yield false when either is null, so a range check
		/// on them needs explicit null handling.
		/// </summary>
		[DisplayName("Messbereichs_Grenzeunten")]
		public virtual double? Messbereichs_Grenzeunten { get { return GetNullableValue<double>((int)Column.Messbereichs_Grenzeunten); } set { } }

		[DisplayName("Zerovalue")]
		public virtual string? Zerovalue { get { return GetNullOrStringValue((int)Column.Zerovalue); } set { } }

		[DisplayName("TransmitterNutzung_Minimalwert")]
		public virtual string? TransmitterNutzung_Minimalwert { get { return GetNullOrStringValue((int)Column.TransmitterNutzung_Minimalwert); } set { } }

		[DisplayName("Einstellbereich")]
		public virtual string? Einstellbereich { get { return GetNullOrStringValue((int)Column.Einstellbereich); } set { } }

		[DisplayName("Bezug")]
		public virtual string? Bezug { get { return GetNullOrStringValue((int)Column.Bezug); } set { } }

		[DisplayName("Einstellbereich1")]
		public virtual string? Einstellbereich1 { get { return GetNullOrStringValue((int)Column.Einstellbereich1); } set { } }

		[DisplayName("Bezug1")]
		public virtual string? Bezug1 { get { return GetNullOrStringValue((int)Column.Bezug1); } set { } }

		[DisplayName("TransmitterNutzung_Maximalwert")]
		public virtual string? TransmitterNutzung_Maximalwert { get { return GetNullOrStringValue((int)Column.TransmitterNutzung_Maximalwert); } set { } }

		/// <summary>
		/// The trailing underscore is part of the enum member name and therefore of the column name
		/// written into the query.
		/// </summary>
		[DisplayName("Messbereichs_Grenzeoben_")]
		public virtual double? Messbereichs_Grenzeoben_ { get { return GetNullableValue<double>((int)Column.Messbereichs_Grenzeoben_); } set { } }

		[DisplayName("Typ1")]
		public virtual string? Typ1 { get { return GetNullOrStringValue((int)Column.Typ1); } set { } }

		[DisplayName("Artikelnummer")]
		public virtual string? Artikelnummer { get { return GetNullOrStringValue((int)Column.Artikelnummer); } set { } }

		/// <summary>
		/// Read as double?, unlike most neighbouring columns, which are strings.
		/// </summary>
		[DisplayName("Dreh_moment")]
		public virtual double? Dreh_moment { get { return GetNullableValue<double>((int)Column.Dreh_moment); } set { } }

		[DisplayName("Anschlussleistung1")]
		public virtual string? Anschlussleistung1 { get { return GetNullOrStringValue((int)Column.Anschlussleistung1); } set { } }

		[DisplayName("Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer")]
		public virtual string? Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer { get { return GetNullOrStringValue((int)Column.Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer); } set { } }

		[DisplayName("Manuell")]
		public virtual string? Manuell { get { return GetNullOrStringValue((int)Column.Manuell); } set { } }

		[DisplayName("TegtmeierSoftware")]
		public virtual string? TegtmeierSoftware { get { return GetNullOrStringValue((int)Column.TegtmeierSoftware); } set { } }

		[DisplayName("ServiceTool_VARYCONTROL")]
		public virtual string? ServiceTool_VARYCONTROL { get { return GetNullOrStringValue((int)Column.ServiceTool_VARYCONTROL); } set { } }

		[DisplayName("FentarioVAV")]
		public virtual string? FentarioVAV { get { return GetNullOrStringValue((int)Column.FentarioVAV); } set { } }

		[DisplayName("HerstellerTool")]
		public virtual string? HerstellerTool { get { return GetNullOrStringValue((int)Column.HerstellerTool); } set { } }

		[DisplayName("Justageaufkleber")]
		public virtual string? Justageaufkleber { get { return GetNullOrStringValue((int)Column.Justageaufkleber); } set { } }

		[DisplayName("EAdapter")]
		public virtual string? EAdapter { get { return GetNullOrStringValue((int)Column.EAdapter); } set { } }

		[DisplayName("Anschlussart")]
		public virtual string? Anschlussart { get { return GetNullOrStringValue((int)Column.Anschlussart); } set { } }

		[DisplayName("Adaptermodul_PC")]
		public virtual string? Adaptermodul_PC { get { return GetNullOrStringValue((int)Column.Adaptermodul_PC); } set { } }

		[DisplayName("Protokoll")]
		public virtual string? Protokoll { get { return GetNullOrStringValue((int)Column.Protokoll); } set { } }

		[DisplayName("Kommentartexte")]
		public virtual string? Kommentartexte { get { return GetNullOrStringValue((int)Column.Kommentartexte); } set { } }

		/// <summary>
		/// CYSADEXActive and PCFActive are read as nullable doubles, so callers have to handle null as
		/// well as any numeric value.
		/// </summary>
		[DisplayName("CYSADEXActive")]
		public virtual double? CYSADEXActive { get { return GetNullableValue<double>((int)Column.CYSADEXActive); } set { } }

		[DisplayName("PCFActive")]
		public virtual double? PCFActive { get { return GetNullableValue<double>((int)Column.PCFActive); } set { } }

		/// <summary>
		/// Betriebsart is the last property and matches the last Column member. A new column needs
		/// both a property here and an enum member, or the getter has no index to read.
		/// </summary>
		[DisplayName("Betriebsart")]
		public virtual string? Betriebsart { get { return GetNullOrStringValue((int)Column.Betriebsart); } set { } }

		#endregion

		#region Internal Methods

		/// <summary>
		/// Unfiltered variant that uses the static sql text exactly as built, selecting every row
		/// of the table.
		/// </summary>
		internal static DataCollection<Volumeflowcontrollers_ControllerLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			// This method only supplies the query text and passes the caller's connection through.
			// How the command runs and how items are created is decided inside DataCollection.
			return new DataCollection<Volumeflowcontrollers_ControllerLegacy>(sql, cn);
		}

		/// <summary>
		/// Filtered variant. whereCondition.ToQuery() is appended directly after the closing
		/// bracket of the table name, and no space or keyword is added here, so the condition's
		/// text has to begin with whatever the SQL needs, such as a leading space before its
		/// clause. A null whereCondition throws NullReferenceException before any collection is
		/// created.
		/// </summary>
		internal static DataCollection<Volumeflowcontrollers_ControllerLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<Volumeflowcontrollers_ControllerLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		#endregion

		#region Private Fields

		/// <summary>
		/// Built once during type initialization. Enum.GetNames returns names in order of their
		/// underlying values, so the text reads select IndexIndex, Anbauteil, Kategorie, and so on
		/// through Betriebsart, 75 columns in all, then from [Volumeflowcontrollers_Controller].
		/// Only the table name is bracketed; column names are emitted bare.
		/// </summary>
		private static string sql = $"select {string.Join(", ",Enum.GetNames(typeof(Column)))} from [Volumeflowcontrollers_Controller]";

		#endregion

		#region Columns Enums

		/// <summary>
		/// Several members carry non-ASCII letters, such as FENTARIOAusführung, Lageunabhängig and
		/// Typ_N_Standard_FR_Federrücklauf_S_Schnelläufer. They go into the SQL as unbracketed
		/// identifiers, so the database must accept those names exactly as spelled.
		/// </summary>
		public enum Column
		{
			/// <summary>
			/// Members take the default values 0 to 74 in declaration order. Each value is both the
			/// member's SELECT position and the index its getter passes, so inserting or reordering
			/// members shifts both together. However, every member must name a real column of the
			/// table, or the whole query fails.
			/// </summary>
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
			/// <summary>
			/// Value 32, the index the Anschlussleistung getter reads as a double.
			/// </summary>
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
			/// <summary>
			/// CYSADEXActive is 72 and PCFActive is 73; both are read as double? by their getters.
			/// </summary>
			CYSADEXActive,
			PCFActive,
			/// <summary>
			/// Last member, value 74. The trailing comma after it is allowed by C# and adds no
			/// member.
			/// </summary>
			Betriebsart,
		};

		#endregion

	}
}
