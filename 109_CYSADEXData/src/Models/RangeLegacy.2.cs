/*
 * Reads [dbo].[Range] rows with MinRangeValue, MaxRangeValue, StepSize, an OrderCodeOptionID link,
 * Comment and ZeroAllowed. It follows the shared pattern of a select built from the Column names
 * and getters indexed by Column number. GetByKey finds a row by RangeID and throws when nothing
 * matches. GetByOrderCodeOption finds a row by OrderCodeOptionID and returns null instead.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataModification;
using System.ComponentModel.DataAnnotations;


namespace CYSADEX.Data.Models
{
    public class RangeLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public RangeLegacy()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public RangeLegacy(IDataReader rdr)
            : base(rdr)
        {
        }
        [DisplayName("RangeID")]
        public virtual int RangeID
        {
            get { return GetNonNullableValue<int>((int)Column.RangeID); }
            set { }
        }
        /// <summary>
        /// MinRangeValue (1), MaxRangeValue (2) and StepSize (3) are each read on their own; this
        /// class does not check that the minimum is at most the maximum or that StepSize is
        /// non-zero.
        /// </summary>
        [DisplayName("MinRangeValue")]
        public virtual double MinRangeValue
        {
            get { return GetNonNullableValue<double>((int)Column.MinRangeValue); }
            set { }
        }
        [DisplayName("MaxRangeValue")]
        public virtual double MaxRangeValue
        {
            get { return GetNonNullableValue<double>((int)Column.MaxRangeValue); }
            set { }
        }
        [DisplayName("StepSize")]
        public virtual double StepSize
        {
            get { return GetNonNullableValue<double>((int)Column.StepSize); }
            set { }
        }
        /// <summary>
        /// OrderCodeOptionID (4) is the column GetByOrderCodeOption filters on.
        /// </summary>
        [DisplayName("OrderCodeOptionID")]
        public virtual int OrderCodeOptionID
        {
            get { return GetNonNullableValue<int>((int)Column.OrderCodeOptionID); }
            set { }
        }
        /// <summary>
        /// Comment is the only column here read with GetNullOrStringValue rather than
        /// GetStringValue.
        /// </summary>
        [DisplayName("Comment")]
        public virtual string Comment
        {
            get { return GetNullOrStringValue((int)Column.Comment); }
            set { }
        }
        /// <summary>
        /// ZeroAllowed has the last value (6) and is read as a non-nullable bool.
        /// </summary>
        [DisplayName("ZeroAllowed")]
        public virtual bool ZeroAllowed
        {
            get { return GetNonNullableValue<bool>((int)Column.ZeroAllowed); }
            set { }
        }
        
        
        /// <summary>
        /// Resolves to "select RangeID, MinRangeValue, MaxRangeValue, StepSize, OrderCodeOptionID,
        /// Comment, ZeroAllowed from [dbo].[Range]".
        /// </summary>
        private static string sql = string.Format(@"select {0} from [dbo].[Range]",
            String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<RangeLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<RangeLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition text is concatenated straight after the table name; a null condition
        /// throws NullReferenceException.
        /// </summary>
        internal static DataCollection<RangeLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<RangeLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Filters on RangeID alone and uses First(), so an unknown id throws
        /// InvalidOperationException.
        /// </summary>
        internal static RangeLegacy GetByKey(int rangeID, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
            {
            	new EqualCondition(Column.RangeID, rangeID)
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// Passes the EqualCondition directly, without AndCondition, and uses FirstOrDefault, so an
        /// option with no range gives null, which callers must check; if several rows share the
        /// option, the one returned depends on the order the database yields.
        /// </summary>
        internal static RangeLegacy GetByOrderCodeOption(int orderCodeOptionID, DbConnection cn)
        {
            return GetList(new EqualCondition(Column.OrderCodeOptionID, orderCodeOptionID), cn).FirstOrDefault();
        }

        /// <summary>
        /// Member order and the default values define both the select order and each getter's
        /// index.
        /// </summary>
        public enum Column
        {
        	RangeID,
			MinRangeValue,
			MaxRangeValue,
			StepSize,
			OrderCodeOptionID,
			Comment,
			ZeroAllowed,
        }
        
    }
}
