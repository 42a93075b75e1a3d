/*
 * Maps rows of the DefaultOrdercode table to read-only objects, one per row, holding two key
 * strings, some text columns, one nullable integer and a long run of boolean flags. The nested
 * Column enum ties it all together: its names form the select list of the shared query text, and
 * each property casts its own enum member to an int to read the value at that position. The static
 * GetList overloads run that query, with or without an appended condition. Get and GetByKey narrow
 * the query to one row, by Serie alone or by Serie plus DefaultOrdercode.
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
	/// <summary>
	/// Each instance stands for one row passed to the base class through the reader constructor.
	/// The class has no instance fields of its own, so every value it shows comes from that row.
	/// </summary>
	public class Legacy_DefaultOrdercodeLegacy : DataCollectionItem
	{
		/// <summary>
		/// Filters on Serie alone and returns null when no row matches. GetByKey treats Serie and
		/// DefaultOrdercode together as the key, so several rows can share one Serie. The query has
		/// no ORDER BY, so which of those rows comes first is up to the database.
		/// </summary>
		public static Legacy_DefaultOrdercodeLegacy Get(string serie, global::System.Data.Common.DbConnection cn) { return GetList(new EqualCondition(Column.Serie, serie), cn).FirstOrDefault(); }
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Legacy_DefaultOrdercodeLegacy() { }
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Legacy_DefaultOrdercodeLegacy(IDataReader rdr) : base(rdr) { }
		/// <summary>
		/// Every property follows this pattern. The getter casts its Column member to int, which
		/// equals that column's position in the select list, and reads the value there. The setter
		/// body is empty, so assignments are accepted and dropped. DisplayName supplies the label
		/// shown by property grids and data-binding views.
		/// </summary>
		[DisplayName("Serie")]
		public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
		[DisplayName("DefaultOrdercode")]
		public virtual string DefaultOrdercode { get { return GetStringValue((int)Column.DefaultOrdercode); } set { } }
		[DisplayName("SerieAlias")]
		public virtual string SerieAlias { get { return GetNullOrStringValue((int)Column.SerieAlias); } set { } }
		[DisplayName("Valid")]
		public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid); } set { } }
		[DisplayName("Flags")]
		public virtual string Flags { get { return GetNullOrStringValue((int)Column.Flags); } set { } }
		[DisplayName("Tooltips")]
		public virtual string Tooltips { get { return GetNullOrStringValue((int)Column.Tooltips); } set { } }
		[DisplayName("OptionFlags")]
		public virtual string OptionFlags { get { return GetNullOrStringValue((int)Column.OptionFlags); } set { } }
		/// <summary>
		/// GeometrieCode is the only numeric property in this class and returns int?, so callers
		/// must handle a null value.
		/// </summary>
		[DisplayName("GeometrieCode")]
		public virtual int? GeometrieCode { get { return GetNullableValue<int>((int)Column.GeometrieCode); } set { } }
		[DisplayName("Productgroup")]
		public virtual string Productgroup { get { return GetNullOrStringValue((int)Column.Productgroup); } set { } }
		/// <summary>
		/// From APO through Norway, every property is a non-nullable bool read the same way. Their
		/// place in the class does not matter, because each index comes from the Column member
		/// named in the getter.
		/// </summary>
		[DisplayName("APO")]
		public virtual bool APO { get { return GetNonNullableValue<bool>((int)Column.APO); } set { } }
		[DisplayName("Australia")]
		public virtual bool Australia { get { return GetNonNullableValue<bool>((int)Column.Australia); } set { } }
		[DisplayName("Austria")]
		public virtual bool Austria { get { return GetNonNullableValue<bool>((int)Column.Austria); } set { } }
		[DisplayName("Austria_Albania")]
		public virtual bool Austria_Albania { get { return GetNonNullableValue<bool>((int)Column.Austria_Albania); } set { } }
		[DisplayName("Austria_BosniaHerigowia")]
		public virtual bool Austria_BosniaHerigowia { get { return GetNonNullableValue<bool>((int)Column.Austria_BosniaHerigowia); } set { } }
		[DisplayName("Austria_Bulgaria")]
		public virtual bool Austria_Bulgaria { get { return GetNonNullableValue<bool>((int)Column.Austria_Bulgaria); } set { } }
		[DisplayName("Austria_Croatia")]
		public virtual bool Austria_Croatia { get { return GetNonNullableValue<bool>((int)Column.Austria_Croatia); } set { } }
		[DisplayName("Austria_CzechRepublic")]
		public virtual bool Austria_CzechRepublic { get { return GetNonNullableValue<bool>((int)Column.Austria_CzechRepublic); } set { } }
		[DisplayName("Austria_Macedonia")]
		public virtual bool Austria_Macedonia { get { return GetNonNullableValue<bool>((int)Column.Austria_Macedonia); } set { } }
		[DisplayName("Austria_Hungary")]
		public virtual bool Austria_Hungary { get { return GetNonNullableValue<bool>((int)Column.Austria_Hungary); } set { } }
		[DisplayName("Austria_Romania")]
		public virtual bool Austria_Romania { get { return GetNonNullableValue<bool>((int)Column.Austria_Romania); } set { } }
		[DisplayName("Austria_Poland")]
		public virtual bool Austria_Poland { get { return GetNonNullableValue<bool>((int)Column.Austria_Poland); } set { } }
		[DisplayName("Austria_Serbia")]
		public virtual bool Austria_Serbia { get { return GetNonNullableValue<bool>((int)Column.Austria_Serbia); } set { } }
		[DisplayName("Austria_Slovakia")]
		public virtual bool Austria_Slovakia { get { return GetNonNullableValue<bool>((int)Column.Austria_Slovakia); } set { } }
		[DisplayName("Austria_Slovenia")]
		public virtual bool Austria_Slovenia { get { return GetNonNullableValue<bool>((int)Column.Austria_Slovenia); } set { } }
		[DisplayName("Baltikum")]
		public virtual bool Baltikum { get { return GetNonNullableValue<bool>((int)Column.Baltikum); } set { } }
		[DisplayName("Belgium")]
		public virtual bool Belgium { get { return GetNonNullableValue<bool>((int)Column.Belgium); } set { } }
		[DisplayName("Brazil")]
		public virtual bool Brazil { get { return GetNonNullableValue<bool>((int)Column.Brazil); } set { } }
		[DisplayName("China")]
		public virtual bool China { get { return GetNonNullableValue<bool>((int)Column.China); } set { } }
		[DisplayName("CIS")]
		public virtual bool CIS { get { return GetNonNullableValue<bool>((int)Column.CIS); } set { } }
		[DisplayName("Denmark")]
		public virtual bool Denmark { get { return GetNonNullableValue<bool>((int)Column.Denmark); } set { } }
		[DisplayName("Egypt")]
		public virtual bool Egypt { get { return GetNonNullableValue<bool>((int)Column.Egypt); } set { } }
		[DisplayName("Finland")]
		public virtual bool Finland { get { return GetNonNullableValue<bool>((int)Column.Finland); } set { } }
		[DisplayName("France")]
		public virtual bool France { get { return GetNonNullableValue<bool>((int)Column.France); } set { } }
		[DisplayName("Germany")]
		public virtual bool Germany { get { return GetNonNullableValue<bool>((int)Column.Germany); } set { } }
		[DisplayName("Greece")]
		public virtual bool Greece { get { return GetNonNullableValue<bool>((int)Column.Greece); } set { } }
		[DisplayName("Iceland")]
		public virtual bool Iceland { get { return GetNonNullableValue<bool>((int)Column.Iceland); } set { } }
		[DisplayName("India")]
		public virtual bool India { get { return GetNonNullableValue<bool>((int)Column.India); } set { } }
		[DisplayName("Israel")]
		public virtual bool Israel { get { return GetNonNullableValue<bool>((int)Column.Israel); } set { } }
		[DisplayName("Italy")]
		public virtual bool Italy { get { return GetNonNullableValue<bool>((int)Column.Italy); } set { } }
		[DisplayName("Malta")]
		public virtual bool Malta { get { return GetNonNullableValue<bool>((int)Column.Malta); } set { } }
		[DisplayName("Netherlands")]
		public virtual bool Netherlands { get { return GetNonNullableValue<bool>((int)Column.Netherlands); } set { } }
		[DisplayName("Pakistan")]
		public virtual bool Pakistan { get { return GetNonNullableValue<bool>((int)Column.Pakistan); } set { } }
		[DisplayName("Portugal")]
		public virtual bool Portugal { get { return GetNonNullableValue<bool>((int)Column.Portugal); } set { } }
		[DisplayName("Russia")]
		public virtual bool Russia { get { return GetNonNullableValue<bool>((int)Column.Russia); } set { } }
		[DisplayName("SouthAfrica")]
		public virtual bool SouthAfrica { get { return GetNonNullableValue<bool>((int)Column.SouthAfrica); } set { } }
		[DisplayName("Spain")]
		public virtual bool Spain { get { return GetNonNullableValue<bool>((int)Column.Spain); } set { } }
		[DisplayName("Sweden")]
		public virtual bool Sweden { get { return GetNonNullableValue<bool>((int)Column.Sweden); } set { } }
		[DisplayName("Switzerland")]
		public virtual bool Switzerland { get { return GetNonNullableValue<bool>((int)Column.Switzerland); } set { } }
		[DisplayName("Turkey")]
		public virtual bool Turkey { get { return GetNonNullableValue<bool>((int)Column.Turkey); } set { } }
		[DisplayName("UAE")]
		public virtual bool UAE { get { return GetNonNullableValue<bool>((int)Column.UAE); } set { } }
		[DisplayName("UAE_Cyprus")]
		public virtual bool UAE_Cyprus { get { return GetNonNullableValue<bool>((int)Column.UAE_Cyprus); } set { } }
		[DisplayName("UK")]
		public virtual bool UK { get { return GetNonNullableValue<bool>((int)Column.UK); } set { } }
		[DisplayName("USA")]
		public virtual bool USA { get { return GetNonNullableValue<bool>((int)Column.USA); } set { } }
		[DisplayName("DE")]
		public virtual bool DE { get { return GetNonNullableValue<bool>((int)Column.DE); } set { } }
		[DisplayName("EN")]
		public virtual bool EN { get { return GetNonNullableValue<bool>((int)Column.EN); } set { } }
		[DisplayName("FR")]
		public virtual bool FR { get { return GetNonNullableValue<bool>((int)Column.FR); } set { } }
		/// <summary>
		/// Norway is the last Column member, so it has the highest ordinal and is the final column
		/// in the select list. A member added after it takes the next ordinal without shifting any
		/// existing one.
		/// </summary>
		[DisplayName("Norway")]
		public virtual bool Norway { get { return GetNonNullableValue<bool>((int)Column.Norway); } set { } }
		/// <summary>
		/// Built once per type by joining every Column name with commas into a select list over
		/// [dbo].[DefaultOrdercode]. Enum.GetNames returns names in value order, which here is
		/// declaration order. So ordinal 0 is Serie, 1 is DefaultOrdercode and so on, matching the
		/// indexes the getters use. Each enum name must be a real column of the table, or the whole
		/// query fails.
		/// </summary>
		private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[DefaultOrdercode]";
		/// <summary>
		/// Inserting a member in the middle shifts the ordinals of all later members. This stays
		/// consistent because the query text and the getters both derive from these values.
		/// Renaming a member changes the selected column name as well.
		/// </summary>
		public enum Column { Serie, DefaultOrdercode, SerieAlias, Valid, Flags, Tooltips, OptionFlags, GeometrieCode, Productgroup, APO, Australia, Austria, Austria_Albania, Austria_BosniaHerigowia, Austria_Bulgaria, Austria_Croatia, Austria_CzechRepublic, Austria_Macedonia, Austria_Hungary, Austria_Romania, Austria_Poland, Austria_Serbia, Austria_Slovakia, Austria_Slovenia, Baltikum, Belgium, Brazil, China, CIS, Denmark, Egypt, Finland, France, Germany, Greece, Iceland, India, Israel, Italy, Malta, Netherlands, Pakistan, Portugal, Russia, SouthAfrica, Spain, Sweden, Switzerland, Turkey, UAE, UAE_Cyprus, UK, USA, DE, EN, FR, Norway }
		internal static DataCollection<Legacy_DefaultOrdercodeLegacy> GetList(global::System.Data.Common.DbConnection cn) { return new DataCollection<Legacy_DefaultOrdercodeLegacy>(sql, cn); }
		/// <summary>
		/// The condition's text is appended straight after the table name with nothing in between,
		/// so ToQuery must return text carrying its own leading space and WHERE keyword. A null
		/// condition throws NullReferenceException before any query is built.
		/// </summary>
		internal static DataCollection<Legacy_DefaultOrdercodeLegacy> GetList(IWhereCondition whereCondition, global::System.Data.Common.DbConnection cn) { return new DataCollection<Legacy_DefaultOrdercodeLegacy>(sql + whereCondition.ToQuery(), cn); }
		/// <summary>
		/// Combines the two equality tests with AndCondition and takes the first result. First
		/// throws InvalidOperationException when no row matches, whereas Get returns null in that
		/// case.
		/// </summary>
		internal static Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode, global::System.Data.Common.DbConnection cn) { return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.DefaultOrdercode, defaultOrdercode)}.ToArray()), cn).First(); }
	}
}
