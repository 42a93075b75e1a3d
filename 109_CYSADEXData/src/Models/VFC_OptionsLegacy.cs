/*
 * Reads VFC_Options rows as read-only objects of eleven columns, from Series through Visible. The
 * Column enum builds the select list in sql and supplies each getter's ordinal. There is no
 * GetByKey, so callers fetch rows only through GetList, either all of them or those matching
 * appended condition text.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// DataCollectionItem VFC_OptionsLegacy.
	/// </summary>
	public class VFC_OptionsLegacy : DataCollectionItem
	{
		/// <summary>
		/// Columns in table [VFC_Options].
		/// </summary>
		public enum Column {Series, Valid, Flag, Sequence, Label, Displaytext, Code, PreviousCode, Selection, Successor, Visible}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_OptionsLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_OptionsLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Series")]
		public virtual string Series
		{
			get { return GetStringValue((int)Column.Series); }
            set { }
		}
		
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			// Valid and Successor are read as non-nullable bools, while Visible at ordinal 10 is a
			// bool?.
			get { return GetNonNullableValue<bool>((int)Column.Valid); }
            set { }
		}
		
		[DisplayName("Flag")]
		public virtual string Flag
		{
			get { return GetStringValue((int)Column.Flag); }
            set { }
		}
		
		[DisplayName("Sequence")]
		public virtual int Sequence
		{
			// Sequence is an int at ordinal 3. sql has no ORDER BY, so rows come back sorted by
			// Sequence only if the appended condition text or the caller sorts them.
			get { return GetNonNullableValue<int>((int)Column.Sequence); }
            set { }
		}
		
		[DisplayName("Label")]
		public virtual string Label
		{
			get { return GetStringValue((int)Column.Label); }
            set { }
		}
		
		[DisplayName("Displaytext")]
		public virtual string Displaytext
		{
			get { return GetStringValue((int)Column.Displaytext); }
            set { }
		}
		
		[DisplayName("Code")]
		public virtual string Code
		{
			get { return GetStringValue((int)Column.Code); }
            set { }
		}
		
		[DisplayName("PreviousCode")]
		public virtual string PreviousCode
		{
			// Code at ordinal 6 and PreviousCode at ordinal 7 are both read with GetStringValue.
			get { return GetStringValue((int)Column.PreviousCode); }
            set { }
		}
		
		[DisplayName("Selection")]
		public virtual string Selection
		{
			// Selection is the only text column here read with GetNullOrStringValue.
			get { return GetNullOrStringValue((int)Column.Selection); }
            set { }
		}
		
		[DisplayName("Successor")]
		public virtual bool Successor
		{
			get { return GetNonNullableValue<bool>((int)Column.Successor); }
            set { }
		}
		
		[DisplayName("Visible")]
		public virtual bool? Visible
		{
			get { return GetNullableValue<bool>((int)Column.Visible); }
            set { }
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VFC_OptionsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<VFC_OptionsLegacy>(sql, cn);
		}
		
		internal static DataCollection<VFC_OptionsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// ToQuery's text follows "[dbo].[VFC_Options]" directly, so it must bring its own
			// leading space and keyword.
			return new DataCollection<VFC_OptionsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Yields the eleven enum names joined by ", " in value order, so each name must match a
		/// column of the table.
		/// </summary>
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [dbo].[VFC_Options]";
	}
}
