/*
 * Maps rows of [dbo].[DR_JetAngleFactor] onto read-only properties, reading each one by the
 * ordinal of its Column member in a SELECT built from the enum names. GetList runs that SELECT,
 * whole or with a condition appended, into a DataCollection.
 */
using System;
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
    public class DR_JetAngleFactorLegacy : DataCollectionItem
    {

        /// <summary>
        /// Expands to 'select JetRow, Factor, DiameterMax, Valid, Diameter from
        /// [dbo].[DR_JetAngleFactor]'; Diameter comes last because its value is 4.
        /// </summary>
        private static string sql = String.Format("select {0} from [dbo].[DR_JetAngleFactor]",
        string.Join(", ", Enum.GetNames(typeof (Column))));

        /// <summary>
        /// Values 0 to 4 set both the SELECT order and the getter ordinals, so a new column belongs
        /// at value 5.
        /// </summary>
        public enum Column : int
        {
            JetRow = 0,
            Factor = 1,
            DiameterMax = 2,
            Valid = 3,
            Diameter = 4

        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_JetAngleFactorLegacy()
            : base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public DR_JetAngleFactorLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

		[DisplayName("JetRow")]
		public virtual System.Int32 JetRow
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.JetRow); }
            set { }
        } 

		[DisplayName("Factor")]
		public virtual System.Int32 Factor
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.Factor); }
            set { }
        } 

		[DisplayName("DiameterMax")]
		public virtual System.Int32 DiameterMax
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.DiameterMax); }
            set { }
        } 

		/// <summary>
		/// Neither GetList overload filters on Valid, so a caller that wants only valid rows must
		/// pass a condition for it.
		/// </summary>
		[DisplayName("Valid")]
		public virtual System.Boolean Valid
		{
            get { return GetNonNullableValue<System.Boolean>((int) Column.Valid); }
            set { }
        } 

		[DisplayName("Diameter")]
		public virtual System.Int32 Diameter
		{
            get { return GetNonNullableValue<System.Int32>((int) Column.Diameter); }
            set { }
        } 

		   

        internal static DataCollection<DR_JetAngleFactorLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<DR_JetAngleFactorLegacy>(sql, cn);
        }
		   
        /// <summary>
        /// The condition text is concatenated straight after the table name, so it must begin with
        /// its own keyword and spacing.
        /// </summary>
        internal static DataCollection<DR_JetAngleFactorLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<DR_JetAngleFactorLegacy>(sql + whereCondition.ToQuery(), cn);
        }

		   
    }
}
