/*
 * Maps rows of the AcousticVFCParam table to read-only objects. A Column enum's names form the
 * select list, and its ordinals index the value each getter reads. Most numeric columns are
 * nullable, and each of them except Typ and ABewertung has a companion _ValueOrNaN property that
 * yields double.NaN in place of null. The GetList overloads build their filter from condition
 * objects. The three GetListBySerieAndTyp overloads format values straight into the SQL text,
 * quote strings through EscapeLiteral and sort by Sort.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	public class AcousticVFCParamLegacy : DataCollectionItem
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AcousticVFCParamLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public AcousticVFCParamLegacy(IDataReader rdr): base(rdr)
		{
		}

		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue((int) Column.Serie); }
			
			set {}	
		}
		[DisplayName("Frequenz")]
		public virtual string Frequenz
		{
			get { return GetStringValue((int) Column.Frequenz); }
			
			set {}	
		}
		[DisplayName("K_vol")]
		public virtual double? K_vol
		{
			get { return GetNullableValue<double>((int) Column.K_vol); }
			
			set {}	
		}
		[DisplayName("K_vol")]
        public virtual double K_vol_ValueOrNaN { get => K_vol.GetValueOrDefault(double.NaN); set => K_vol = value; }		
		[DisplayName("K_dp")]
		public virtual double? K_dp
		{
			get { return GetNullableValue<double>((int) Column.K_dp); }
			
			set {}	
		}
		[DisplayName("K_dp")]
        public virtual double K_dp_ValueOrNaN { get => K_dp.GetValueOrDefault(double.NaN); set => K_dp = value; }		
		[DisplayName("K_a_s")]
		public virtual double? K_a_s
		{
			get { return GetNullableValue<double>((int) Column.K_a_s); }
			
			set {}	
		}
		[DisplayName("K_a_s")]
        public virtual double K_a_s_ValueOrNaN { get => K_a_s.GetValueOrDefault(double.NaN); set => K_a_s = value; }		
		[DisplayName("C")]
		public virtual double? C
		{
			get { return GetNullableValue<double>((int) Column.C); }
			
			set {}	
		}
		[DisplayName("C")]
        public virtual double C_ValueOrNaN { get => C.GetValueOrDefault(double.NaN); set => C = value; }		
		[DisplayName("Daemmschale")]
		public virtual bool Daemmschale
		{
			get { return GetNonNullableValue<bool>((int) Column.Daemmschale); }
			
			set {}	
		}
		[DisplayName("Groesse")]
		public virtual int Groesse
		{
			get { return GetNonNullableValue<int>((int) Column.Groesse); }
			
			set {}	
		}
		[DisplayName("De")]
		public virtual double? De
		{
			get { return GetNullableValue<double>((int) Column.De); }
			
			set {}	
		}
		[DisplayName("De")]
        public virtual double De_ValueOrNaN { get => De.GetValueOrDefault(double.NaN); set => De = value; }		
		[DisplayName("Zeta")]
		public virtual double? Zeta
		{
			get { return GetNullableValue<double>((int) Column.Zeta); }
			
			set {}	
		}
		[DisplayName("Zeta")]
        public virtual double Zeta_ValueOrNaN { get => Zeta.GetValueOrDefault(double.NaN); set => Zeta = value; }		
		[DisplayName("Korrektur")]
		public virtual double? Korrektur
		{
			get { return GetNullableValue<double>((int) Column.Korrektur); }
			
			set {}	
		}
		[DisplayName("Korrektur")]
        public virtual double Korrektur_ValueOrNaN { get => Korrektur.GetValueOrDefault(double.NaN); set => Korrektur = value; }		
		[DisplayName("Typ")]
		public virtual int? Typ
		{
			// Typ and ABewertung are nullable but have no NaN companion, so callers read them as
			// int? and double? directly.
			get { return GetNullableValue<int>((int) Column.Typ); }
			
			set {}	
		}
		[DisplayName("ABewertung")]
		public virtual double? ABewertung
		{
			get { return GetNullableValue<double>((int) Column.ABewertung); }
			
			set {}	
		}
		[DisplayName("Sort")]
		public virtual int Sort
		{
			get { return GetNonNullableValue<int>((int) Column.Sort); }
			
			set {}	
		}
		[DisplayName("SerieExt")]
		public virtual string SerieExt
		{
			// SerieExt goes through GetNullOrStringValue, unlike Serie, which uses GetStringValue.
			get { return GetNullOrStringValue((int) Column.SerieExt); }
			
			set {}	
		}
		
		/// <summary>
		/// Declaration order sets both the select list order and the index each getter reads, so
		/// the two stay aligned when members are reordered.
		/// </summary>
		public enum Column
		{
			Serie,
			Frequenz,
			K_vol,
			K_dp,
			K_a_s,
			C,
			Daemmschale,
			Groesse,
			De,
			Zeta,
			Korrektur,
			Typ,
			ABewertung,
			Sort,
			SerieExt,
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<AcousticVFCParamLegacy>(sql, cn);
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<AcousticVFCParamLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetList(string serie, System.Data.Common.DbConnection cn)
		{
			// Filters on Serie alone through an EqualCondition and returns rows unsorted.
			return GetList(new EqualCondition(Column.Serie, serie), cn);
		}

		/// <summary>
		/// Groesse is fixed at 0 here, and cladding becomes 1 or 0 through Convert.ToInt32. For
		/// serie "X", SerieExt "Y", typ 2 and cladding true, the text ends "where [Serie] = 'X' And
		/// [SerieExt] = 'Y' And [Typ] = 2 And [Daemmschale] = 1 And Groesse = 0 order by [Sort]".
		/// </summary>
		internal static DataCollection<AcousticVFCParamLegacy> GetListBySerieAndTyp(string serie,string SerieExt, int typ, bool cladding, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<AcousticVFCParamLegacy>(string.Format("{0} where [{1}] = '{2}' And [{3}] = '{4}' And [{5}] = {6} And [{7}] = {8} And Groesse = 0 order by [Sort]", sql, 
			                                       Column.Serie.ToString(), EscapeLiteral(serie), 
												   Column.SerieExt.ToString(), EscapeLiteral(SerieExt), 
			                                       Column.Typ.ToString(), typ, 
				                       				Column.Daemmschale.ToString(), Convert.ToInt32(cladding)), cn);
		}

		/// <summary>
		/// Filters by size instead of type and does not test Daemmschale, so rows with and without
		/// cladding both come back.
		/// </summary>
		internal static DataCollection<AcousticVFCParamLegacy> GetListBySerieAndTyp(string serie, string SerieExt, int size, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<AcousticVFCParamLegacy>(string.Format("{0} where [{1}] = '{2}' And [{3}] = '{4}' And [{5}] = {6} order by [Sort]", sql,
																   Column.Serie.ToString(), EscapeLiteral(serie),
																	Column.SerieExt.ToString(), EscapeLiteral(SerieExt),
																   Column.Groesse.ToString(), size.ToString()), cn);
		}

		/// <summary>
		/// Combines the size filter with type and cladding. All five values must match, and rows
		/// come back ordered by Sort.
		/// </summary>
		internal static DataCollection<AcousticVFCParamLegacy> GetListBySerieAndTyp(string serie, string SerieExt, int size, int typ, bool hasCladding, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<AcousticVFCParamLegacy>(string.Format("{0} where [{1}] = '{2}' And [{3}] = '{4}' And [{5}] = {6} And [{7}] = {8}  And [{9}] = {10} order by [Sort]", sql,
																   Column.Serie.ToString(), EscapeLiteral(serie),
																   Column.SerieExt.ToString(), EscapeLiteral(SerieExt),
																   Column.Groesse.ToString(), size,
																   Column.Typ.ToString(), typ,
																   Column.Daemmschale.ToString(), Convert.ToInt32(hasCladding)), cn);
		}

		/// <summary>
		/// Doubles each single quote so the value stays inside its quoted SQL literal, for example
		/// "a'b" becomes "a''b". A null input returns null, which string.Format inserts as empty
		/// text, giving the comparison ''.
		/// </summary>
		private static string EscapeLiteral(string value)
		{
			return value?.Replace("'", "''");
		}

		/// <summary>
		/// Has no where clause of its own, which is why the formatted queries above add " where"
		/// directly after it.
		/// </summary>
		private static string sql = string.Format("select {0} from [AcousticVFCParam]", string.Join(", ", Enum.GetNames(typeof (Column))));
	}
}
