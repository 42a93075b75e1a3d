/*
 * Reads the dbo.VFC_ComponentsForSeries view into objects with eleven columns, mostly strings plus
 * a bool and a nullable int. The Column enum's names, in value order, form the select list and its
 * values are the ordinals the getters read, so both must change together. Unlike most of the
 * models here, there is no GetByKey; rows come only from GetList, either all of them or those
 * matching an appended condition.
 */
using System;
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
    /// Data access object for view [VFC_ComponentsForSeries]
    /// </summary>
    public class VFC_ComponentsForSeriesLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_ComponentsForSeriesLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_ComponentsForSeriesLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Series")]
        public virtual string Series
        {
            // Series alone among this type's string columns is read through GetNullOrStringValue
            // rather than GetStringValue.
            get { return GetNullOrStringValue(0); }
            set {  }
        }

        [DisplayName("ControlComponent")]
        public virtual string ControlComponent
        {
            get { return GetStringValue(1); }
            set {  }
        }

        [DisplayName("Controller")]
        public virtual string Controller
        {
            get { return GetStringValue(2); }
            set {  }
        }

        [DisplayName("Actuator")]
        public virtual string Actuator
        {
            get { return GetStringValue(3); }
            set {  }
        }

        [DisplayName("AirQuality")]
        public virtual string AirQuality
        {
            get { return GetStringValue(4); }
            set {  }
        }

        [DisplayName("SignalVoltage")]
        public virtual string SignalVoltage
        {
            get { return GetStringValue(5); }
            set {  }
        }

        [DisplayName("SignalOption")]
        public virtual string SignalOption
        {
            get { return GetStringValue(6); }
            set {  }
        }

        [DisplayName("HasSpringReturn")]
        public virtual bool HasSpringReturn
        {
            // Declared as a non-nullable bool, unlike the bool? HasSpringReturn on
            // VFC_ComponentsLegacy.
            get { return GetNonNullableValue<bool>(7); }
            set {  }
        }

        [DisplayName("ElectricAdjustment")]
        public virtual string ElectricAdjustment
        {
            get { return GetStringValue(8); }
            set {  }
        }

        [DisplayName("ExcludedSizes")]
        public virtual string ExcludedSizes
        {
            get { return GetStringValue(9); }
            set {  }
        }

        [DisplayName("Price")]
        public virtual int? Price
        {
            // Price is the only nullable value type here, so callers must handle a missing price.
            get { return GetNullableValue<int>(10); }
            set {  }
        }

        #endregion

        #region Column enumeration

        public enum Column
        {
            /// <summary>
            /// Value 0 is the ordinal read by Series; a new column goes at the end with value 11
            /// and a getter reading 11.
            /// </summary>
            Series = 0,
            ControlComponent = 1,
            Controller = 2,
            Actuator = 3,
            AirQuality = 4,
            SignalVoltage = 5,
            SignalOption = 6,
            HasSpringReturn = 7,
            ElectricAdjustment = 8,
            ExcludedSizes = 9,
            Price = 10
        }

        #endregion

        #region DataCollection methods

        /// <summary>
        /// Qualified with the dbo schema; with this enum the list runs Series, ControlComponent,
        /// Controller through ExcludedSizes, Price.
        /// </summary>
        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[VFC_ComponentsForSeries]";

        internal static DataCollection<VFC_ComponentsForSeriesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_ComponentsForSeriesLegacy>(sql, cn);
        }

        internal static DataCollection<VFC_ComponentsForSeriesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended straight after the view name, so whatever ToQuery
            // returns must itself carry any keyword and spacing it needs.
            return new DataCollection<VFC_ComponentsForSeriesLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }
        #endregion

    }
}
