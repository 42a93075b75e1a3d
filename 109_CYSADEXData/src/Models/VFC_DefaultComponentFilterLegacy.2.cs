/*
 * Reads the dbo.VFC_DefaultComponentFilter view into objects keyed by Series and ControlComponent,
 * each carrying six integer Option columns. The Column enum's names, in value order, make the
 * select list and its values are the ordinals the getters read, so the two must move together.
 * GetList returns all or filtered rows, and GetByKey matches both key columns with one
 * AndCondition and returns the first row.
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
    /// Data access object for view [VFC_DefaultComponentFilter]
    /// </summary>
    public class VFC_DefaultComponentFilterLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_DefaultComponentFilterLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_DefaultComponentFilterLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Series")]
        public virtual string Series
        {
            get { return GetStringValue(0); }
            set {  }
        }

        [DisplayName("ControlComponent")]
        public virtual string ControlComponent
        {
            get { return GetStringValue(1); }
            set {  }
        }

        [DisplayName("Option1")]
        public virtual int Option1
        {
            // Option1 is the only non-nullable option; Option2 to Option6 are int?, so callers
            // must expect any of them to be absent.
            get { return GetNonNullableValue<int>(2); }
            set {  }
        }

        [DisplayName("Option2")]
        public virtual int? Option2
        {
            get { return GetNullableValue<int>(3); }
            set {  }
        }

        [DisplayName("Option3")]
        public virtual int? Option3
        {
            get { return GetNullableValue<int>(4); }
            set {  }
        }

        [DisplayName("Option4")]
        public virtual int? Option4
        {
            get { return GetNullableValue<int>(5); }
            set {  }
        }

        [DisplayName("Option5")]
        public virtual int? Option5
        {
            get { return GetNullableValue<int>(6); }
            set {  }
        }

        [DisplayName("Option6")]
        public virtual int? Option6
        {
            get { return GetNullableValue<int>(7); }
            set {  }
        }

        #endregion

        #region Column enumeration

        public enum Column
        {
            /// <summary>
            /// Series and ControlComponent take ordinals 0 and 1 and are the two columns GetByKey
            /// compares.
            /// </summary>
            Series = 0,
            ControlComponent = 1,
            Option1 = 2,
            Option2 = 3,
            Option3 = 4,
            Option4 = 5,
            Option5 = 6,
            Option6 = 7
        }

        #endregion

        #region DataCollection methods

        /// <summary>
        /// With this enum: select Series, ControlComponent, Option1, Option2, Option3, Option4,
        /// Option5, Option6 from [dbo].[VFC_DefaultComponentFilter].
        /// </summary>
        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[VFC_DefaultComponentFilter]";

        internal static DataCollection<VFC_DefaultComponentFilterLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_DefaultComponentFilterLegacy>(sql, cn);
        }

        internal static DataCollection<VFC_DefaultComponentFilterLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appends the condition text directly after the view name; a null whereCondition
            // throws NullReferenceException.
            return new DataCollection<VFC_DefaultComponentFilterLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }

        internal static VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent, DbConnection cn)
        {
            // Both equalities must hold; with no row for the pair First throws
            // InvalidOperationException, and if several rows share it only the first is returned.
            return GetList(new AndCondition(new List<IWhereCondition>() {
                new EqualCondition(Column.Series, series),
                new EqualCondition(Column.ControlComponent, controlComponent)
            }.ToArray()), cn).First();
        }
        #endregion

    }
}
