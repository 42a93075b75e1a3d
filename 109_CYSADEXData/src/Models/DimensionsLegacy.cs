/*
 * Maps rows of the Dimensions table to read-only objects whose select list is generated from the
 * Column enum, so each getter reads the ordinal of its own member. GetList runs the query with or
 * without an appended condition, and GetByKey filters on DimensionsID and takes the first row.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using ComponentModel = System.ComponentModel;
using System.Linq;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;

namespace CYSADEX.Data.Models
{
	public class DimensionsLegacy : DataCollectionItem
	{
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public DimensionsLegacy () { }

		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public DimensionsLegacy (System.Data.IDataReader reader) : base(reader) { }

        /// <summary>
        /// The table name has no schema prefix, unlike the DID query, so it resolves through the
        /// connection's default schema.
        /// </summary>
        static string sql = string.Format("select {0} from [Dimensions]", string.Join(", ", Enum.GetNames(typeof(Column))));
		public enum Column
		{
			DimensionsID,
			OrdercodeID,
			XML,
			Comment,
		}

		internal static DataCollection<DimensionsLegacy> GetList (DbConnection cn)
		{
			return new DataCollection<DimensionsLegacy>(sql, cn);
		}

		internal static DataCollection<DimensionsLegacy> GetList (IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<DimensionsLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Filters on DimensionsID alone; of several rows sharing that value, only the first is
		/// returned.
		/// </summary>
		internal static DimensionsLegacy GetByKey (int dimensionsID, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition> {
				new EqualCondition(Column.DimensionsID, dimensionsID),
			}.ToArray()), cn).First();
		}

		[ComponentModel.DisplayName("DimensionsID")]
		public virtual int DimensionsID
		{
			get { return GetNonNullableValue<int>((int)(Column.DimensionsID)); }
			set { }
		}

		[ComponentModel.DisplayName("OrdercodeID")]
		public virtual int OrdercodeID
		{
			get { return GetNonNullableValue<int>((int)(Column.OrdercodeID)); }
			set { }
		}

		[ComponentModel.DisplayName("XML")]
		public virtual string XML
		{
			get { return GetStringValue((int)(Column.XML)); }
			set { }
		}

		/// <summary>
		/// Comment, like Nozzles in DID, is read through GetNullOrStringValue rather than
		/// GetStringValue.
		/// </summary>
		[ComponentModel.DisplayName("Comment")]
		public virtual string Comment
		{
			get { return GetNullOrStringValue((int)(Column.Comment)); }
			set { }
		}
	}
}
