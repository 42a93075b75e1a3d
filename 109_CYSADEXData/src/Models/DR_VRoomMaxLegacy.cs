/*
 * Maps rows of [dbo].[DR_VRoomMax], each pairing a Diameter with a VRoom_MAX value. GetByKey looks
 * up one row by diameter by filtering GetList with a single equality condition.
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
    public class DR_VRoomMaxLegacy : DataCollectionItem
    {

        /// <summary>
        /// Expands to 'select Diameter, VRoom_MAX from [dbo].[DR_VRoomMax]', so Diameter is ordinal
        /// 0 and VRoom_MAX is ordinal 1.
        /// </summary>
        private static string sql = String.Format("select {0} from [dbo].[DR_VRoomMax]",
        string.Join(", ", Enum.GetNames(typeof (Column))));

        public enum Column : int
        {
            Diameter = 0,
            VRoom_MAX = 1

        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_VRoomMaxLegacy()
            : base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_VRoomMaxLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

		[DisplayName("Diameter")]
		public virtual System.Int32 Diameter
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.Diameter); }
            set { }
        } 

		[DisplayName("VRoom_MAX")]
		public virtual System.Double VRoom_MAX
		{
            get { return GetNonNullableValue<System.Double>((int) Column.VRoom_MAX); }
            set { }
        } 

		   

        internal static DataCollection<DR_VRoomMaxLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<DR_VRoomMaxLegacy>(sql, cn);
        }
		   
        internal static DataCollection<DR_VRoomMaxLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<DR_VRoomMaxLegacy>(sql + whereCondition.ToQuery(), cn);
        }
		   
		/// <summary>
		/// Wraps a one-element list in AndCondition, so the query carries a single equality on
		/// Diameter. First() throws InvalidOperationException when no row has that diameter.
		/// </summary>
		internal static DR_VRoomMaxLegacy GetByKey(int diameter, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition> {
				new EqualCondition(Column.Diameter, diameter)
			}.ToArray()), cn).First();
		}
    }
}
