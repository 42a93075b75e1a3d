/*
 * Reads the VFC_Acoustic_Coefficients view into objects keyed by the string Acoustic_Key, with
 * eight further columns exposed as nullable doubles. The Column enum both names the selected
 * columns, in value order, and fixes the ordinal each getter reads, so enum values and getter
 * indexes must agree. GetList returns all rows or a filtered set, and GetByKey wraps a single
 * equality on Acoustic_Key in an AndCondition and takes the first row.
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
    /// Data access object for view [VFC_Acoustic_Coefficients]
    /// </summary>
    public class VFC_Acoustic_CoefficientsLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_Acoustic_CoefficientsLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_Acoustic_CoefficientsLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Acoustic_Key")]
        public virtual string Acoustic_Key
        {
            get { return GetStringValue(0); }
            set {  }
        }

        [DisplayName("F0063")]
        public virtual double? F0063
        {
            // Declared double?, so callers of this and the seven F properties after it must handle
            // a value that is absent.
            get { return GetNullableValue<double>(1); }
            set {  }
        }

        [DisplayName("F0125")]
        public virtual double? F0125
        {
            get { return GetNullableValue<double>(2); }
            set {  }
        }

        [DisplayName("F0250")]
        public virtual double? F0250
        {
            get { return GetNullableValue<double>(3); }
            set {  }
        }

        [DisplayName("F0500")]
        public virtual double? F0500
        {
            get { return GetNullableValue<double>(4); }
            set {  }
        }

        [DisplayName("F1000")]
        public virtual double? F1000
        {
            get { return GetNullableValue<double>(5); }
            set {  }
        }

        [DisplayName("F2000")]
        public virtual double? F2000
        {
            get { return GetNullableValue<double>(6); }
            set {  }
        }

        [DisplayName("F4000")]
        public virtual double? F4000
        {
            get { return GetNullableValue<double>(7); }
            set {  }
        }

        [DisplayName("F8000")]
        public virtual double? F8000
        {
            get { return GetNullableValue<double>(8); }
            set {  }
        }

        #endregion

        #region Column enumeration

        /// <summary>
        /// Enum.GetNames lists these in value order, so the select list reads Acoustic_Key, F0063,
        /// F0125 and so on through F8000, matching ordinals 0 to 8.
        /// </summary>
        public enum Column
        {
            Acoustic_Key = 0,
            F0063 = 1,
            F0125 = 2,
            F0250 = 3,
            F0500 = 4,
            F1000 = 5,
            F2000 = 6,
            F4000 = 7,
            F8000 = 8
        }

        #endregion

        #region DataCollection methods

        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [VFC_Acoustic_Coefficients]";

        internal static DataCollection<VFC_Acoustic_CoefficientsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_Acoustic_CoefficientsLegacy>(sql, cn);
        }

        internal static DataCollection<VFC_Acoustic_CoefficientsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // A null whereCondition throws NullReferenceException here, before any query is built.
            return new DataCollection<VFC_Acoustic_CoefficientsLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }

        internal static VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key, DbConnection cn)
        {
            // The key is compared as a string through EqualCondition; several rows sharing one
            // Acoustic_Key yield only the first, and no matching row makes First throw
            // InvalidOperationException.
            return GetList(new AndCondition(new List<IWhereCondition>() {
                new EqualCondition(Column.Acoustic_Key, acoustic_Key)
            }.ToArray()), cn).First();
        }
        #endregion

    }
}
