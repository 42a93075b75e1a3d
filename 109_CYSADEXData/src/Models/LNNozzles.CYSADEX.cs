/*
 * Maps rows of the LNNozzles table to read-only objects. As in the other models, the Column enum
 * supplies both the select list and each property's value index, and the setters discard what they
 * are given. Spigots and SpigotDiameter are doubles, Valid is a bool and the rest are strings.
 * GetByKey looks up a row by six columns at once.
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
	public class LNNozzlesLegacy : DataCollectionItem
	{
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public LNNozzlesLegacy() { }
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public LNNozzlesLegacy(IDataReader rdr) : base(rdr) { }
		[DisplayName("Serie")]
		public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
		[DisplayName("MarketArea")]
		public virtual string MarketArea { get { return GetStringValue((int)Column.MarketArea); } set { } }
		[DisplayName("Valid")]
		public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid); } set { } }
		[DisplayName("HXType")]
		public virtual string HXType { get { return GetStringValue((int)Column.HXType); } set { } }
		[DisplayName("HXNumber")]
		public virtual string HXNumber { get { return GetStringValue((int)Column.HXNumber); } set { } }
		[DisplayName("LN")]
		public virtual string LN { get { return GetStringValue((int)Column.LN); } set { } }
		[DisplayName("xxL1")]
		public virtual string xxL1 { get { return GetNullOrStringValue((int)Column.xxL1); } set { } }
		[DisplayName("NominalNozzlesCounter")]
		public virtual string NominalNozzlesCounter { get { return GetStringValue((int)Column.NominalNozzlesCounter); } set { } }
		/// <summary>
		/// Both counter columns are read as strings, not numbers, so a caller must parse them
		/// before doing any arithmetic.
		/// </summary>
		[DisplayName("OptionalNozzlesCounter")]
		public virtual string OptionalNozzlesCounter { get { return GetStringValue((int)Column.OptionalNozzlesCounter); } set { } }
		[DisplayName("Spigots")]
		public virtual double Spigots { get { return GetNonNullableValue<double>((int)Column.Spigots); } set { } }
		[DisplayName("SpigotDiameter")]
		public virtual double SpigotDiameter { get { return GetNonNullableValue<double>((int)Column.SpigotDiameter); } set { } }
		/// <summary>
		/// The enum names in declaration order become the column list for [dbo].[LNNozzles], so
		/// each Column ordinal is that column's position in the result.
		/// </summary>
		private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[LNNozzles]";
		public enum Column { Serie, MarketArea, Valid, HXType, HXNumber, LN, xxL1, NominalNozzlesCounter, OptionalNozzlesCounter, Spigots, SpigotDiameter }
		internal static DataCollection<LNNozzlesLegacy> GetList(global::System.Data.Common.DbConnection cn) { return new DataCollection<LNNozzlesLegacy>(sql, cn); }
		internal static DataCollection<LNNozzlesLegacy> GetList(IWhereCondition whereCondition, global::System.Data.Common.DbConnection cn) { return new DataCollection<LNNozzlesLegacy>(sql + whereCondition.ToQuery(), cn); }
		/// <summary>
		/// The key spans six columns, including the Valid flag, so a row is found only when its
		/// Valid value equals the bool passed in. A row that matches the other five values but has
		/// the opposite flag is not returned, and First throws when nothing matches.
		/// </summary>
		internal static LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN, global::System.Data.Common.DbConnection cn) { return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.MarketArea, marketArea), new EqualCondition(Column.Valid, valid), new EqualCondition(Column.HXType, hXType), new EqualCondition(Column.HXNumber, hXNumber), new EqualCondition(Column.LN, lN)}.ToArray()), cn).First(); }
	}
}
