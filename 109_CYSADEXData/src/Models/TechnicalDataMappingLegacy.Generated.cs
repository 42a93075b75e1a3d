/*
 * Maps rows of the TechnicalDataMapping table, each tying an integer MappingID to a Mapping string
 * and an integer OrderCodeID. GetList selects all four enum columns, optionally narrowed by a
 * where condition. GetByKey filters on MappingID alone and returns the first row. The Comment
 * column is still selected, but its property is marked obsolete as an error.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
	public class TechnicalDataMappingLegacy : DataCollectionItem
	{
		#region construct ---------------------------------------

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TechnicalDataMappingLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TechnicalDataMappingLegacy (IDataReader rdr) : base (rdr)
		{
		}

		#endregion

		#region collection --------------------------------------
		/// <summary>
		/// Expands to select MappingID, Mapping, Comment, OrderCodeID from
		/// [dbo].[TechnicalDataMapping].
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[TechnicalDataMapping]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<TechnicalDataMappingLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TechnicalDataMappingLegacy>(sql, cn);
		}
		internal static DataCollection<TechnicalDataMappingLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TechnicalDataMappingLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion

		#region constants ---------------------------------------

		public enum Column
		{
			MappingID,
			Mapping,
			/// <summary>
			/// Comment stays in the enum, so the select still fetches it and OrderCodeID keeps
			/// position 3; removing it would drop the column from the query and shift OrderCodeID
			/// and its getter to position 2.
			/// </summary>
			Comment,
			OrderCodeID,
		}
		#endregion

		#region methods  ---------------------------------------
		/// <summary>
		/// Gets a single [TechnicalDataMapping] based on its primary key from the database.
		/// </summary>
		internal static TechnicalDataMappingLegacy GetByKey(int mappingID, System.Data.Common.DbConnection cn)
		{
			// Wraps the single MappingID equality in a one-element AndCondition and takes the
			// first row of the filtered collection.
			return GetList(new AndCondition(new List<IWhereCondition> {new EqualCondition(Column.MappingID, mappingID), }.ToArray()), cn).First();
		}
		#endregion

		#region properties

		/// <summary>
		/// Wraps the database column [TechnicalDataMapping].[MappingID]
		/// </summary>
		[DisplayName("MappingID")]
		public virtual int MappingID
		{
			get {return GetNonNullableValue<int>((int)Column.MappingID);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TechnicalDataMapping].[Mapping]
		/// </summary>
		[DisplayName("Mapping")]
		public virtual string Mapping
		{
			get {return GetStringValue((int)Column.Mapping);}
			set { }
		}

        /// <summary>
        /// DATAOBJECTCREATOR: Property Comment is obsolete
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Comment")]
        public virtual string Comment
        {
            // Obsolete with error set to true makes any source reference to this property fail to
            // compile, though reflection-based access such as binding can still call the getter.
            get { return GetNullOrStringValue((int)Column.Comment); }
            set { }
        }

        /// <summary>
        /// Wraps the database column [TechnicalDataMapping].[OrderCodeID]
        /// </summary>
        [DisplayName("OrderCodeID")]
        public virtual int OrderCodeID
		{
			get {return GetNonNullableValue<int>((int)Column.OrderCodeID);}
			set { }
		}
		#endregion
	}
}
