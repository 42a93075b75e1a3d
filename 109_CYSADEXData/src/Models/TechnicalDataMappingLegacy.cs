/*
 * Reads rows of the dbo TechnicalDataMapping table into read-only objects whose properties index
 * the row by Column enum value, with GetList and GetByKey querying through DataCollection<T>.
 */
namespace CYSADEX.Data.Models
{
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;
	using CYSADEX.Data.DataConditions.Interfaces;
	using CYSADEX.Data.Utils;
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Data.Common;
	using System.Linq;
	
	/// <summary>
	/// Properties have empty setters, so values come only from the row the reader supplied.
	/// </summary>
	public class TechnicalDataMappingLegacy : DataCollectionItem
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		public TechnicalDataMappingLegacy()
		{
		
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public TechnicalDataMappingLegacy(System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		
		#region columns
		public enum Column
		{
			MappingID,
			Mapping,
			Comment,
			OrderCodeID,
		}
		#endregion
		
		[DisplayName("MappingID")]
		public virtual int MappingID
		{
			get
			{
				return GetNonNullableValue<int>((int) TechnicalDataMappingLegacy.Column.MappingID);
			}

			set
			{
			}			
		}
		[DisplayName("Mapping")]
		
		public virtual string Mapping
		{
			get
			{
				return GetStringValue((int) TechnicalDataMappingLegacy.Column.Mapping);
			}

			set
			{
			}			
		}
		/// <summary>
		/// Marked Obsolete with error set to true, so any code that references Comment fails to
		/// compile. Comment stays in the Column enum, so the column is still selected and
		/// OrderCodeID keeps index 3 rather than shifting to 2.
		/// </summary>
		[DisplayName("Comment")]
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		public virtual string Comment
		{
			get
			{
				return GetNullOrStringValue((int) TechnicalDataMappingLegacy.Column.Comment);
			}

			set
			{
			}			
		}
		[DisplayName("OrderCodeID")]
		
		public virtual int OrderCodeID
		{
			get
			{
				return GetNonNullableValue<int>((int) TechnicalDataMappingLegacy.Column.OrderCodeID);
			}

			set
			{
			}			
		}
		
		/// <summary>
		/// Expands to select MappingID, Mapping, Comment, OrderCodeID from
		/// [dbo].[TechnicalDataMapping].
		/// </summary>
		static string sql = string.Format("select {0} from [dbo].[TechnicalDataMapping]", string.Join(", ", System.Enum.GetNames(typeof(Column))));
		internal static DataCollection<TechnicalDataMappingLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<TechnicalDataMappingLegacy>(sql, cn);
		}
		
		internal static DataCollection<TechnicalDataMappingLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<TechnicalDataMappingLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Looks up one mapping by MappingID and returns the first row the filtered query yields.
		/// </summary>
		internal static TechnicalDataMappingLegacy GetByKey(int mappingID, DbConnection cn)
		{
			return TechnicalDataMappingLegacy.GetList(new AndCondition(new List<IWhereCondition>(){
					new EqualCondition(Column.MappingID, mappingID)}.ToArray()), cn).First();
		}
	}
}
