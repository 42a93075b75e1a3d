/*
 * Exposes rows of [dbo].[SIL_Specifications] as typed objects carrying min and max ranges, default
 * values and factors exactly as stored in the table. One select statement, generated from the
 * Column enum, serves both GetList overloads, and GetByKey narrows it to a single Id. Each
 * instance reads its values from its row by Column position through the DataCollectionItem
 * getters. Because of this, the enum alone keeps the query and the properties in step.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class SIL_SpecificationsLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_SpecificationsLegacy()
        {

        }

        /// <summary>
        /// Used when rows are read from a query: the reader goes to the base class, whose getters
        /// every property below calls.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_SpecificationsLegacy(IDataReader rdr)
            : base(rdr)
        { }

        [DisplayName("Id")]

        public virtual int Id
        {
            // Id is member 0, the first column in the generated select.
            get { return GetNonNullableValue<int>(((int)Column.Id)); }
            set { }
        }

        [DisplayName("Serie")]

        public virtual string Serie
        {
            get { return (GetStringValue(((int)Column.Serie))); }
            set { }
        }

        [DisplayName("MarketArea")]

        public virtual string MarketArea
        {
            get { return (GetStringValue(((int)Column.MarketArea))); }
            set { }
        }

        [DisplayName("Valid")]

        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>(((int)Column.Valid)); }
            set { }
        }

        [DisplayName("AttenuatorCategory")]

        public virtual string AttenuatorCategory
        {
            get { return (GetStringValue(((int)Column.AttenuatorCategory))); }
            set { }
        }

        [DisplayName("AttenuatorType")]

        public virtual string AttenuatorType
        {
            get { return (GetStringValue(((int)Column.AttenuatorType))); }
            set { }
        }

        [DisplayName("MinAirVelocity")]

        public virtual double MinAirVelocity
        {
            // The Min and Max values from MinAirVelocity to MaxAttenuation are independent
            // columns. This class does no comparison between them.
            get { return GetNonNullableValue<double>(((int)Column.MinAirVelocity)); }
            set { }
        }

        [DisplayName("MaxAirVelocity")]

        public virtual double MaxAirVelocity
        {
            get { return GetNonNullableValue<double>(((int)Column.MaxAirVelocity)); }
            set { }
        }

        [DisplayName("MinSoundPowerLevel")]

        public virtual double MinSoundPowerLevel
        {
            get { return GetNonNullableValue<double>(((int)Column.MinSoundPowerLevel)); }
            set { }
        }

        [DisplayName("MaxSoundPowerLevel")]

        public virtual double MaxSoundPowerLevel
        {
            get { return GetNonNullableValue<double>(((int)Column.MaxSoundPowerLevel)); }
            set { }
        }

        [DisplayName("MinAirVolumeFlow")]

        public virtual double MinAirVolumeFlow
        {
            get { return GetNonNullableValue<double>(((int)Column.MinAirVolumeFlow)); }
            set { }
        }

        [DisplayName("MaxAirVolumeFlow")]

        public virtual double MaxAirVolumeFlow
        {
            get { return GetNonNullableValue<double>(((int)Column.MaxAirVolumeFlow)); }
            set { }
        }

        [DisplayName("DefAirVolumeFlow")]

        public virtual double DefAirVolumeFlow
        {
            // DefAirVolumeFlow and the other Def properties are plain column reads; no default is
            // computed in this class.
            get { return GetNonNullableValue<double>(((int)Column.DefAirVolumeFlow)); }
            set { }
        }

        [DisplayName("MinAttenuation")]

        public virtual double MinAttenuation
        {
            get { return GetNonNullableValue<double>(((int)Column.MinAttenuation)); }
            set { }
        }

        [DisplayName("MaxAttenuation")]

        public virtual double MaxAttenuation
        {
            get { return GetNonNullableValue<double>(((int)Column.MaxAttenuation)); }
            set { }
        }

        [DisplayName("DefAttenuationAt250Hz")]

        public virtual double DefAttenuationAt250Hz
        {
            get { return GetNonNullableValue<double>(((int)Column.DefAttenuationAt250Hz)); }
            set { }
        }

        [DisplayName("DefAirPressureDrop")]

        public virtual double DefAirPressureDrop
        {
            get { return GetNonNullableValue<double>(((int)Column.DefAirPressureDrop)); }
            set { }
        }

        [DisplayName("DefWidth")]

        public virtual double DefWidth
        {
            get { return GetNonNullableValue<double>(((int)Column.DefWidth)); }
            set { }
        }

        [DisplayName("DefHeight")]

        public virtual double DefHeight
        {
            get { return GetNonNullableValue<double>(((int)Column.DefHeight)); }
            set { }
        }

        [DisplayName("DefLength")]

        public virtual double? DefLength
        {
            // DefLength is the only nullable numeric column in this model, so callers must handle
            // null here, unlike DefWidth and DefHeight.
            get { return GetNullableValue<double>(((int)Column.DefLength)); }
            set { }
        }

        [DisplayName("PressureDropFactor")]

        public virtual double PressureDropFactor
        {
            get { return GetNonNullableValue<double>(((int)Column.PressureDropFactor)); }
            set { }
        }

        [DisplayName("AreaFactor")]

        public virtual double AreaFactor
        {
            get { return GetNonNullableValue<double>(((int)Column.AreaFactor)); }
            set { }
        }


        #region SQL
        /// <summary>
        /// Members are written verbatim as column names in the select, so renaming one changes the
        /// queried column. Their order, from Id at 0 to AreaFactor at 21, gives the positions the
        /// properties read. A new column needs both a member here and a property that casts it.
        /// </summary>
        public enum Column
        {
            Id,
            Serie,
            MarketArea,
            Valid,
            AttenuatorCategory,
            AttenuatorType,
            MinAirVelocity,
            MaxAirVelocity,
            MinSoundPowerLevel,
            MaxSoundPowerLevel,
            MinAirVolumeFlow,
            MaxAirVolumeFlow,
            DefAirVolumeFlow,
            MinAttenuation,
            MaxAttenuation,
            DefAttenuationAt250Hz,
            DefAirPressureDrop,
            DefWidth,
            DefHeight,
            DefLength,
            PressureDropFactor,
            AreaFactor,

        }


        /// <summary>
        /// Evaluated once when the type is initialized. For example, DefLength has value 19, so it
        /// is the twentieth name in the list and the twentieth column of each row.
        /// </summary>
        static string sql = String.Format("select {0} from [dbo].[SIL_Specifications]", String.Join(", ", Enum.GetNames(typeof(Column))));
        internal static DataCollection<SIL_SpecificationsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SIL_SpecificationsLegacy>(sql, cn);
        }
        internal static DataCollection<SIL_SpecificationsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's query text is appended right after the table name, with nothing
            // inserted between them.
            return new DataCollection<SIL_SpecificationsLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        internal static SIL_SpecificationsLegacy GetByKey(int id, DbConnection cn)
        {
            // The single Id condition is wrapped in an AndCondition. First throws if nothing
            // matches; with duplicate Ids, the first row returned wins.
            return GetList(new AndCondition(new List<IWhereCondition>() {
             new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
        }

        #endregion SQL
    }


}
