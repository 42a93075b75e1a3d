/*
 * Reads VFC_Acoustic_Coefficients rows as read-only objects keyed by Acoustic_Key, each with eight
 * nullable double coefficients F0063 through F8000. The Column enum builds the select list in sql
 * and gives each getter its ordinal. GetList runs the query, optionally with condition text
 * appended, and GetByKey narrows it to one key.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// DataCollectionItem VFC_Acoustic_CoefficientsLegacy.
	/// </summary>
	public class VFC_Acoustic_CoefficientsLegacy : DataCollectionItem
	{
		/// <summary>
		/// Columns in table [VFC_Acoustic_Coefficients].
		/// </summary>
		public enum Column {Acoustic_Key, F0063, F0125, F0250, F0500, F1000, F2000, F4000, F8000}
		
		/// <summary>
		/// Hidden from editor completion lists by EditorBrowsable, though still public and
		/// callable.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_Acoustic_CoefficientsLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_Acoustic_CoefficientsLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Acoustic_Key")]
		public virtual string Acoustic_Key
		{
			get { return GetStringValue((int)Column.Acoustic_Key); }
            // Assignments are discarded; the key comes only from the row.
            set { }
		}
		
		[DisplayName("F0063")]
		public virtual double? F0063
		{
			// Each coefficient is a double?, so any of the eight may be null; F0063 reads ordinal
			// 1 because Acoustic_Key takes 0.
			get { return GetNullableValue<double>((int)Column.F0063); }
            set { }
		}
		
		[DisplayName("F0125")]
		public virtual double? F0125
		{
			get { return GetNullableValue<double>((int)Column.F0125); }
            set { }
		}
		
		[DisplayName("F0250")]
		public virtual double? F0250
		{
			get { return GetNullableValue<double>((int)Column.F0250); }
            set { }
		}
		
		[DisplayName("F0500")]
		public virtual double? F0500
		{
			get { return GetNullableValue<double>((int)Column.F0500); }
            set { }
		}
		
		[DisplayName("F1000")]
		public virtual double? F1000
		{
			get { return GetNullableValue<double>((int)Column.F1000); }
            set { }
		}
		
		[DisplayName("F2000")]
		public virtual double? F2000
		{
			get { return GetNullableValue<double>((int)Column.F2000); }
            set { }
		}
		
		[DisplayName("F4000")]
		public virtual double? F4000
		{
			get { return GetNullableValue<double>((int)Column.F4000); }
            set { }
		}
		
		[DisplayName("F8000")]
		public virtual double? F8000
		{
			// F8000 is the last member, ordinal 8, matching the ninth column in the select list.
			get { return GetNullableValue<double>((int)Column.F8000); }
            set { }
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VFC_Acoustic_CoefficientsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<VFC_Acoustic_CoefficientsLegacy>(sql, cn);
		}
		
		internal static DataCollection<VFC_Acoustic_CoefficientsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<VFC_Acoustic_CoefficientsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>Returns the first database entry with matching key.
		/// If none found, an exception is thrown.</summary>
		internal static VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key, DbConnection cn)
		{
			// The key is a single string column; if several rows share it, the first one the
			// collection yields is returned.
			return GetList(new DataConditions.Implementations.AndCondition(
			new List<DataConditions.Interfaces.IWhereCondition>()
			{
				new DataConditions.Implementations.EqualCondition(Column.Acoustic_Key, acoustic_Key)
			}.ToArray()), cn).First();
		}
		
		/// <summary>
		/// Yields "select Acoustic_Key, F0063, F0125, F0250, F0500, F1000, F2000, F4000, F8000 from
		/// [VFC_Acoustic_Coefficients]", so each enum name must match a column name exactly.
		/// </summary>
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [VFC_Acoustic_Coefficients]";
	}
}
