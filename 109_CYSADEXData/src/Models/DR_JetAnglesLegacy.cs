/*
 * Maps rows of [dbo].[DR_JetAngles] onto read-only properties, read by Column ordinal from a
 * SELECT built from the enum names. GetList loads all rows or a filtered set. GetByKey narrows the
 * result to one Diameter and Row pair by joining two equality conditions with AndCondition and
 * taking the first match.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    public class DR_JetAnglesLegacy : DataCollectionItem
    {

        /// <summary>
        /// Expands to 'select Diameter, Row, Angle, Delta_H, Valid, SlotWidth from
        /// [dbo].[DR_JetAngles]'.
        /// </summary>
        private static string sql = String.Format("select {0} from [dbo].[DR_JetAngles]",
        string.Join(", ", Enum.GetNames(typeof (Column))));

        /// <summary>
        /// Values 0 to 5 are the SELECT positions the getters rely on, so keep them contiguous and
        /// append new members at the end.
        /// </summary>
        public enum Column : int
        {
            Diameter = 0,
            Row = 1,
            Angle = 2,
            Delta_H = 3,
            Valid = 4,
            SlotWidth = 5

        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_JetAnglesLegacy()
            : base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_JetAnglesLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

		[DisplayName("Diameter")]
		public virtual System.Int32 Diameter
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.Diameter); }
            set { }
        } 

		[DisplayName("Row")]
		public virtual System.Int32 Row
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.Row); }
            set { }
        } 

		[DisplayName("Angle")]
		public virtual System.Double Angle
		{
            get { return GetNonNullableValue<System.Double>((int) Column.Angle); }
            set { }
        } 

		[DisplayName("Delta_H")]
		public virtual System.Double Delta_H
		{
            get { return GetNonNullableValue<System.Double>((int) Column.Delta_H); }
            set { }
        } 

		[DisplayName("Valid")]
		public virtual System.Boolean Valid
		{
            get { return GetNonNullableValue<System.Boolean>((int) Column.Valid); }
            set { }
        } 

		[DisplayName("SlotWidth")]
		public virtual System.Int32 SlotWidth
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.SlotWidth); }
            set { }
        } 

		   

        internal static DataCollection<DR_JetAnglesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<DR_JetAnglesLegacy>(sql, cn);
        }
		   
        /// <summary>
        /// Appends whereCondition.ToQuery() with no separator; GetByKey reaches the database
        /// through this overload.
        /// </summary>
        internal static DataCollection<DR_JetAnglesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<DR_JetAnglesLegacy>(sql + whereCondition.ToQuery(), cn);
        }
		   
		/// <summary>
		/// For diameter 100 and row 2, the EqualConditions on Column.Diameter and Column.Row are
		/// joined by AndCondition. First() throws InvalidOperationException when no row has that
		/// diameter and row. If several rows match, the first one returned is used, and with no
		/// ORDER BY the database decides which that is.
		/// </summary>
		internal static DR_JetAnglesLegacy GetByKey(int diameter, int row, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition> {
				new EqualCondition(Column.Diameter, diameter),
				new EqualCondition(Column.Row, row)
			}.ToArray()), cn).First();
		}
    }
}
