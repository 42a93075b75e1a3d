/*
 * Maps rows of Volumeflowcontrollers_Basic_Unit_C_Values to read-only objects. Column names serve
 * both as the query's select list and as the value index for each property. Every numeric column
 * except Id is read as a nullable double or int, and OmitPrice is the only bool. GetList returns
 * the rows, filtered or not, and GetByKey returns the first row with a given DataType.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlTypes;
using System.Linq;

using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.UtilityFunctions;
using CYSADEX.Data.BusinessRules;
using CYSADEX.Data.DataSecurity;
using CYSADEX.Data.Models;
using CYSADEX.Data.Mapping;
using CYSADEX.Data.DbConnections;
namespace CYSADEX.Data.Models
{
	public class LabControlWizardResultsLegacy : DataCollectionItem
	{
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public LabControlWizardResultsLegacy() { }
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public LabControlWizardResultsLegacy(IDataReader rdr) : base(rdr) { }
		[DisplayName("Series")]
		public virtual string Series { get { return GetStringValue((int)Column.Series); } set { } }
		[DisplayName("SeriesAlias")]
		public virtual string SeriesAlias { get { return GetStringValue((int)Column.SeriesAlias); } set { } }
		[DisplayName("Dimension")]
		public virtual string Dimension { get { return GetStringValue((int)Column.Dimension); } set { } }
		/// <summary>
		/// The six V columns, Vmin through Vmaxmax, all return double?, so any of them can be null
		/// and callers comparing ranges must handle that first.
		/// </summary>
		[DisplayName("Vmin")]
		public virtual double? Vmin { get { return GetNullableValue<double>((int)Column.Vmin); } set { } }
		[DisplayName("Vmax")]
		public virtual double? Vmax { get { return GetNullableValue<double>((int)Column.Vmax); } set { } }
		[DisplayName("Vminmin")]
		public virtual double? Vminmin { get { return GetNullableValue<double>((int)Column.Vminmin); } set { } }
		[DisplayName("Vmaxmin")]
		public virtual double? Vmaxmin { get { return GetNullableValue<double>((int)Column.Vmaxmin); } set { } }
		[DisplayName("Vminmax")]
		public virtual double? Vminmax { get { return GetNullableValue<double>((int)Column.Vminmax); } set { } }
		[DisplayName("Vmaxmax")]
		public virtual double? Vmaxmax { get { return GetNullableValue<double>((int)Column.Vmaxmax); } set { } }
		[DisplayName("RadiatedNoise")]
		public virtual string RadiatedNoise { get { return GetStringValue((int)Column.RadiatedNoise); } set { } }
		[DisplayName("GeneratedNoise")]
		public virtual string GeneratedNoise { get { return GetStringValue((int)Column.GeneratedNoise); } set { } }
		/// <summary>
		/// Price is nullable, and OmitPrice further down is a separate non-nullable flag. The class
		/// does not link the two, so deciding whether to show a price is left to the caller.
		/// </summary>
		[DisplayName("Price")]
		public virtual double? Price { get { return GetNullableValue<double>((int)Column.Price); } set { } }
		[DisplayName("DefaultOrdercodeText")]
		public virtual string DefaultOrdercodeText { get { return GetStringValue((int)Column.DefaultOrdercodeText); } set { } }
		[DisplayName("SeriesSort")]
		public virtual int? SeriesSort { get { return GetNullableValue<int>((int)Column.SeriesSort); } set { } }
		/// <summary>
		/// DimensionSort is a string while SeriesSort is int?, so sorting on DimensionSort orders
		/// text. For example, "10" comes before "9".
		/// </summary>
		[DisplayName("DimensionSort")]
		public virtual string DimensionSort { get { return GetStringValue((int)Column.DimensionSort); } set { } }
		[DisplayName("OmitPrice")]
		public virtual bool OmitPrice { get { return GetNonNullableValue<bool>((int)Column.OmitPrice); } set { } }
		[DisplayName("VolumeFlow")]
		public virtual double? VolumeFlow { get { return GetNullableValue<double>((int)Column.VolumeFlow); } set { } }
		[DisplayName("PressureDrop")]
		public virtual int? PressureDrop { get { return GetNullableValue<int>((int)Column.PressureDrop); } set { } }
		[DisplayName("DataType")]
		public virtual string DataType { get { return GetStringValue((int)Column.DataType); } set { } }
		[DisplayName("Id")]
		public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }
		/// <summary>
		/// S and SD carry no DisplayName attribute, so TypeDescriptor-based views label them by
		/// their property names.
		/// </summary>
		public virtual int? S { get { return GetNullableValue<int>((int)Column.S); } set { } }
		public virtual int? SD { get { return GetNullableValue<int>((int)Column.SD); } set { } }
		/// <summary>
		/// Unlike the other models, this table name has no [dbo] schema prefix, so the database
		/// resolves it through its default-schema rules for the connection's user.
		/// </summary>
		private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [Volumeflowcontrollers_Basic_Unit_C_Values]";
		public enum Column { Series, SeriesAlias, Dimension, Vmin, Vmax, Vminmin, Vmaxmin, Vminmax, Vmaxmax, RadiatedNoise, GeneratedNoise, Price, DefaultOrdercodeText, SeriesSort, DimensionSort, OmitPrice, VolumeFlow, PressureDrop, DataType, Id, S, SD }
		internal static DataCollection<LabControlWizardResultsLegacy> GetList(global::System.Data.Common.DbConnection cn) { return new DataCollection<LabControlWizardResultsLegacy>(sql, cn); }
		internal static DataCollection<LabControlWizardResultsLegacy> GetList(IWhereCondition whereCondition, global::System.Data.Common.DbConnection cn) { return new DataCollection<LabControlWizardResultsLegacy>(sql + whereCondition.ToQuery(), cn); }
		/// <summary>
		/// This filters on DataType alone, wrapped in a one-element AndCondition. Several rows can
		/// share a DataType, and with no ORDER BY, First returns whichever row the database yields
		/// first. It throws when no row matches.
		/// </summary>
		internal static LabControlWizardResultsLegacy GetByKey(string dataType, global::System.Data.Common.DbConnection cn) { return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.DataType, dataType)}.ToArray()), cn).First(); }
	}
}
