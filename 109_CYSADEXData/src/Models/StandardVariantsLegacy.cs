/*
 * Reads rows of the StandardVariants table into read-only objects and reports a row's stored error
 * through IDataErrorInfo. The Column enum order fixes both the select list and each property's
 * read index, and GetList and GetByKey run the query through DataCollection<T>.
 */
namespace CYSADEX.Data.Models
{
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;
	using CYSADEX.Data.DataConditions.Interfaces;
	using CYSADEX.Data.Utils;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Data.Common;
	using System.Linq;
	
	/// <summary>
	/// IDataErrorInfo exposes the stored error code and message as the object-level Error text.
	/// </summary>
	public class StandardVariantsLegacy : DataCollectionItem, IDataErrorInfo
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		public StandardVariantsLegacy()
		{
		
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public StandardVariantsLegacy(System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		
		#region columns
		/// <summary>
		/// Id is 0 and ErrorMessage is 8; Error reads ErrorCode at index 7 and ErrorMessage at
		/// index 8.
		/// </summary>
		public enum Column
		{
			Id,
			SourceSerie,
			SourceOrdercode,
			SerieId,
			Serie,
			Ordercode,
			InitString,
			ErrorCode,
			ErrorMessage,
		}
		#endregion
		
		[DisplayName("Id")]
		public virtual int Id
		{
			get
			{
				return GetNonNullableValue<int>((int) StandardVariantsLegacy.Column.Id);
			}

			set
			{
			}			
		}
		[DisplayName("SourceSerie")]
		
		public virtual string SourceSerie
		{
			get
			{
				return GetStringValue((int) StandardVariantsLegacy.Column.SourceSerie);
			}

			set
			{
			}			
		}
		[DisplayName("SourceOrdercode")]
		
		public virtual string SourceOrdercode
		{
			get
			{
				return GetStringValue((int) StandardVariantsLegacy.Column.SourceOrdercode);
			}

			set
			{
			}			
		}
		[DisplayName("SerieId")]
		
		public virtual int? SerieId
		{
			get
			{
				return this.GetNullableValue<int>((int) StandardVariantsLegacy.Column.SerieId);
			}

			set
			{
			}			
		}
		/// <summary>
		/// Serie, Ordercode, InitString and ErrorMessage use GetNullOrStringValue, while
		/// SourceSerie and SourceOrdercode use GetStringValue.
		/// </summary>
		[DisplayName("Serie")]
		
		public virtual string Serie
		{
			get
			{
				return GetNullOrStringValue((int) StandardVariantsLegacy.Column.Serie);
			}

			set
			{
			}			
		}
		[DisplayName("Ordercode")]
		
		public virtual string Ordercode
		{
			get
			{
				return GetNullOrStringValue((int) StandardVariantsLegacy.Column.Ordercode);
			}

			set
			{
			}			
		}
		[DisplayName("InitString")]
		
		public virtual string InitString
		{
			get
			{
				return GetNullOrStringValue((int) StandardVariantsLegacy.Column.InitString);
			}

			set
			{
			}			
		}
		[DisplayName("ErrorCode")]
		
		public virtual int ErrorCode
		{
			get
			{
				return GetNonNullableValue<int>((int) StandardVariantsLegacy.Column.ErrorCode);
			}

			set
			{
			}			
		}
		[DisplayName("ErrorMessage")]
		
		public virtual string ErrorMessage
		{
			get
			{
				return GetNullOrStringValue((int) StandardVariantsLegacy.Column.ErrorMessage);
			}

			set
			{
			}			
		}
		
		static string sql = string.Format("select {0} from [StandardVariants]", string.Join(", ", System.Enum.GetNames(typeof(Column))));
		internal static DataCollection<StandardVariantsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<StandardVariantsLegacy>(sql, cn);
		}
		
		internal static DataCollection<StandardVariantsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<StandardVariantsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Wraps a single Id equality in an AndCondition and returns the first row the filtered
		/// query yields.
		/// </summary>
		internal static StandardVariantsLegacy GetByKey(int id, DbConnection cn)
		{
			return StandardVariantsLegacy.GetList(new AndCondition(new List<IWhereCondition>(){
					new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
		}
		
		#region IDataErrorInfo
		
		/// <summary>
		/// Returns ErrorMessage only when ErrorCode is positive. A row with ErrorCode 3 yields its
		/// message, while a row with 0 or -1 yields an empty string, whatever ErrorMessage holds.
		/// </summary>
		public virtual string Error
		{
			get
			{
				if (ErrorCode > 0)
				{	
					return ErrorMessage;
				}
				return string.Empty;
			}
		}

		/// <summary>
		/// Reports no per-column error for any column name, so only Error carries the row's error.
		/// </summary>
		public virtual string this[string columnName]
		{
			get { return string.Empty; }
		}

		#endregion
	}
}
