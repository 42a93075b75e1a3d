/*
 * Reads the VDICategory table into objects whose getters fetch values by column ordinal. The
 * Column enum feeds both sides: its names, in value order, form the select list in sql, and its
 * values are the ordinals the getters read, so each getter index must equal its enum value.
 * GetList runs that select, optionally with a condition appended, and GetByKey narrows it to one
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
    /// Data access object for table [VDICategory]
    /// </summary>
    public class VDICategoryLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VDICategoryLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VDICategoryLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Id")]
        public virtual int Id
        {
            // Ordinal 0 is Id, the first selected column; the setter is empty, so assigning Id
            // changes nothing.
            get { return GetNonNullableValue<int>(0); }
            set {  }
        }

        [DisplayName("PartId")]
        public virtual int PartId
        {
            get { return GetNonNullableValue<int>(1); }
            set {  }
        }

        [DisplayName("CategoryNumber")]
        public virtual int CategoryNumber
        {
            get { return GetNonNullableValue<int>(2); }
            set {  }
        }

        [DisplayName("CategoryName")]
        public virtual string CategoryName
        {
            get { return GetStringValue(3); }
            set {  }
        }

        #endregion

        #region Column enumeration

        public enum Column
        {
            Id = 0,
            PartId = 1,
            CategoryNumber = 2,
            CategoryName = 3
        }

        #endregion

        #region DataCollection methods

        /// <summary>
        /// With the enum as declared this is select Id, PartId, CategoryNumber, CategoryName from
        /// [VDICategory].
        /// </summary>
        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [VDICategory]";

        internal static DataCollection<VDICategoryLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VDICategoryLegacy>(sql, cn);
        }

        internal static DataCollection<VDICategoryLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<VDICategoryLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }

        internal static VDICategoryLegacy GetByKey(int id, DbConnection cn)
        {
            // Only the first row of the result is returned; if no row has this id, LINQ's First
            // throws InvalidOperationException instead of returning null.
            return GetList(new AndCondition(new List<IWhereCondition>() {
                new EqualCondition(Column.Id, id)
            }.ToArray()), cn).First();
        }
        #endregion

    }
}
