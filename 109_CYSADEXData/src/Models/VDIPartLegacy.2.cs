/*
 * Reads the VDIPart table the same way: Column names, in value order, build the select list and
 * their values are the ordinals the two getters read, so Id must stay at 0 and PartName at 1.
 * GetList returns all rows or those matching an appended condition, and GetByKey picks one row by
 * Id.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Core.Caching;
using NLog;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Data access object for table [VDIPart]
    /// </summary>
    public class VDIPartLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VDIPartLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VDIPartLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Id")]
        public virtual int Id
        {
            get { return GetNonNullableValue<int>(0); }
            set {  }
        }

        [DisplayName("PartName")]
        public virtual string PartName
        {
            // Index 1 matches Column.PartName; inserting a member before it in the enum would
            // shift the select list and make this getter read the wrong column unless the index
            // moves too.
            get { return GetStringValue(1); }
            set {  }
        }

        #endregion

        #region Column enumeration

        public enum Column
        {
            Id = 0,
            PartName = 1
        }

        #endregion

        #region DataCollection methods

        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [VDIPart]";

        internal static DataCollection<VDIPartLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VDIPartLegacy>(sql, cn);
        }

        internal static DataCollection<VDIPartLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text follows the table name directly, with nothing added in between; a
            // null whereCondition throws NullReferenceException.
            return new DataCollection<VDIPartLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }

        internal static VDIPartLegacy GetByKey(int id, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>() {
                new EqualCondition(Column.Id, id)
            }.ToArray()), cn).First();
        }
        #endregion

    }
}
