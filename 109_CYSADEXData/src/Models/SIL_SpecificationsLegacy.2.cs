/*
 * Maps rows of dbo.SIL_Specifications to SIL_SpecificationsLegacy objects. The static sql query
 * lists every Column enum name in declaration order, so each member's ordinal is also that
 * column's position in the result set. Every property getter reads its value from the base
 * DataCollectionItem at that ordinal. GetList wraps the query, optionally with a where clause
 * appended, in a DataCollection over the caller's connection, and GetByKey narrows GetList to one
 * Id and takes the first row. Property setters discard what is assigned, so values come only from
 * the loaded row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DDL;
using System.Data;
using System.Data.Common;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Each instance stands for one result row. The Column enum is the single source for both the
    /// SELECT list and the getter indexes, so adding a column means adding an enum member spelled
    /// exactly as in the database plus a property that reads (int)Column.NewName.
    /// </summary>
    public class SIL_SpecificationsLegacy : DataCollectionItem
    {
        #region CTOR
        /// <summary>
        /// EditorBrowsable(Never) hides this from editor completion, but it stays public and
        /// callable; it calls the base constructor with no reader.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_SpecificationsLegacy()
        : base()
        { }

        /// <summary>
        /// Hands the reader to DataCollectionItem. The getters below look values up by Column
        /// ordinal, and those ordinals match the reader's field positions when the reader came from
        /// this class's sql query.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_SpecificationsLegacy(IDataReader rdr)
        : base(rdr)
        { }
        #endregion

        #region Public Properties
        #region Id
        /// <summary>
        /// Id
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
          get
          {
            // Column.Id has ordinal 0, the first name in the SELECT list, so this reads field 0 as
            // a non-nullable int.
            return this.GetNonNullableValue<int>((int)Column.Id);
          }
          // The setter body is empty, so assigning Id, or any other property of this class, does
          // not change the stored row value.
          set
          {
          }
        }
        #endregion
        #region Serie
        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
          get
          {
            // Serie is ordinal 1. Strings go through GetStringValue rather than the generic
            // non-nullable accessor used for numbers.
            return GetStringValue((int)Column.Serie);
          }
          set
          {
          }
        }
        #endregion
        #region MarketArea
        /// <summary>
        /// MarketArea
        /// </summary>
        [DisplayName("MarketArea")]
        public virtual string MarketArea
        {
          get
          {
            return GetStringValue((int)Column.MarketArea);
          }
          set
          {
          }
        }
        #endregion
        #region Valid
        /// <summary>
        /// Valid
        /// </summary>
        [DisplayName("Valid")]
        public virtual bool Valid
        {
          get
          {
            // Valid, ordinal 3, is read as a non-nullable bool.
            return this.GetNonNullableValue<bool>((int)Column.Valid);
          }
          set
          {
          }
        }
        #endregion
        #region AttenuatorCategory
        /// <summary>
        /// AttenuatorCategory
        /// </summary>
        [DisplayName("AttenuatorCategory")]
        public virtual string AttenuatorCategory
        {
          get
          {
            return GetStringValue((int)Column.AttenuatorCategory);
          }
          set
          {
          }
        }
        #endregion
        #region AttenuatorType
        /// <summary>
        /// AttenuatorType
        /// </summary>
        [DisplayName("AttenuatorType")]
        public virtual string AttenuatorType
        {
          get
          {
            return GetStringValue((int)Column.AttenuatorType);
          }
          set
          {
          }
        }
        #endregion
        #region MinAirVelocity
        /// <summary>
        /// MinAirVelocity
        /// </summary>
        [DisplayName("MinAirVelocity")]
        public virtual double MinAirVelocity
        {
          get
          {
            // MinAirVelocity is ordinal 6. The Min/Max pairs that follow sit at consecutive
            // ordinals: MaxAirVelocity 7, MinSoundPowerLevel 8, MaxSoundPowerLevel 9.
            return this.GetNonNullableValue<double>((int)Column.MinAirVelocity);
          }
          set
          {
          }
        }
        #endregion
        #region MaxAirVelocity
        /// <summary>
        /// MaxAirVelocity
        /// </summary>
        [DisplayName("MaxAirVelocity")]
        public virtual double MaxAirVelocity
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.MaxAirVelocity);
          }
          set
          {
          }
        }
        #endregion
        #region MinSoundPowerLevel
        /// <summary>
        /// MinSoundPowerLevel
        /// </summary>
        [DisplayName("MinSoundPowerLevel")]
        public virtual double MinSoundPowerLevel
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.MinSoundPowerLevel);
          }
          set
          {
          }
        }
        #endregion
        #region MaxSoundPowerLevel
        /// <summary>
        /// MaxSoundPowerLevel
        /// </summary>
        [DisplayName("MaxSoundPowerLevel")]
        public virtual double MaxSoundPowerLevel
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.MaxSoundPowerLevel);
          }
          set
          {
          }
        }
        #endregion
        #region MinAirVolumeFlow
        /// <summary>
        /// MinAirVolumeFlow
        /// </summary>
        [DisplayName("MinAirVolumeFlow")]
        public virtual double MinAirVolumeFlow
        {
          get
          {
            // MinAirVolumeFlow 10, MaxAirVolumeFlow 11 and DefAirVolumeFlow 12 are all read as
            // non-nullable doubles.
            return this.GetNonNullableValue<double>((int)Column.MinAirVolumeFlow);
          }
          set
          {
          }
        }
        #endregion
        #region MaxAirVolumeFlow
        /// <summary>
        /// MaxAirVolumeFlow
        /// </summary>
        [DisplayName("MaxAirVolumeFlow")]
        public virtual double MaxAirVolumeFlow
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.MaxAirVolumeFlow);
          }
          set
          {
          }
        }
        #endregion
        #region DefAirVolumeFlow
        /// <summary>
        /// DefAirVolumeFlow
        /// </summary>
        [DisplayName("DefAirVolumeFlow")]
        public virtual double DefAirVolumeFlow
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.DefAirVolumeFlow);
          }
          set
          {
          }
        }
        #endregion
        #region MinAttenuation
        /// <summary>
        /// MinAttenuation
        /// </summary>
        [DisplayName("MinAttenuation")]
        public virtual double MinAttenuation
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.MinAttenuation);
          }
          set
          {
          }
        }
        #endregion
        #region MaxAttenuation
        /// <summary>
        /// MaxAttenuation
        /// </summary>
        [DisplayName("MaxAttenuation")]
        public virtual double MaxAttenuation
        {
          get
          {
            // MaxAttenuation is ordinal 14, directly after MinAttenuation at 13.
            return this.GetNonNullableValue<double>((int)Column.MaxAttenuation);
          }
          set
          {
          }
        }
        #endregion
        #region DefAttenuationAt250Hz
        /// <summary>
        /// DefAttenuationAt250Hz
        /// </summary>
        [DisplayName("DefAttenuationAt250Hz")]
        public virtual double DefAttenuationAt250Hz
        {
          get
          {
            // DefAttenuationAt250Hz maps to ordinal 15.
            return this.GetNonNullableValue<double>((int)Column.DefAttenuationAt250Hz);
          }
          set
          {
          }
        }
        #endregion
        #region DefAirPressureDrop
        /// <summary>
        /// DefAirPressureDrop
        /// </summary>
        [DisplayName("DefAirPressureDrop")]
        public virtual double DefAirPressureDrop
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.DefAirPressureDrop);
          }
          set
          {
          }
        }
        #endregion
        #region DefWidth
        /// <summary>
        /// DefWidth
        /// </summary>
        [DisplayName("DefWidth")]
        public virtual double DefWidth
        {
          get
          {
            // DefWidth 17 and DefHeight 18 are non-nullable doubles.
            return this.GetNonNullableValue<double>((int)Column.DefWidth);
          }
          set
          {
          }
        }
        #endregion
        #region DefHeight
        /// <summary>
        /// DefHeight
        /// </summary>
        [DisplayName("DefHeight")]
        public virtual double DefHeight
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.DefHeight);
          }
          set
          {
          }
        }
        #endregion
        #region DefLength
        /// <summary>
        /// DefLength
        /// </summary>
        [DisplayName("DefLength")]
        public virtual double? DefLength
        {
          get
          {
            // DefLength, ordinal 19, is the only column in this class read with GetNullableValue.
            // Its double? type lets it carry null, so callers must handle that case, unlike the
            // other doubles here.
            return this.GetNullableValue<double>((int)Column.DefLength);
          }
          set
          {
          }
        }
        #endregion
        #region PressureDropFactor
        /// <summary>
        /// PressureDropFactor
        /// </summary>
        [DisplayName("PressureDropFactor")]
        public virtual double PressureDropFactor
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.PressureDropFactor);
          }
          set
          {
          }
        }
        #endregion
        #region AreaFactor
        /// <summary>
        /// AreaFactor
        /// </summary>
        [DisplayName("AreaFactor")]
        public virtual double AreaFactor
        {
          get
          {
            // AreaFactor is the last Column member, ordinal 21, which makes 22 selected columns in
            // total.
            return this.GetNonNullableValue<double>((int)Column.AreaFactor);
          }
          set
          {
          }
        }
        #endregion
        #endregion

        #region DataCollection methods
        /// <summary>
        /// Wraps the unfiltered sql and the caller's connection in a DataCollection. The caller
        /// supplies the connection and keeps ownership of it.
        /// </summary>
        internal static DataCollection<SIL_SpecificationsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SIL_SpecificationsLegacy>(sql, cn);
        }

        /// <summary>
        /// whereCondition.ToQuery() is appended directly after the table name with no separator
        /// added here, so the condition text must supply its own leading space and keyword. A null
        /// whereCondition throws NullReferenceException before any collection is built.
        /// </summary>
        internal static DataCollection<SIL_SpecificationsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<SIL_SpecificationsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Wraps a single EqualCondition on Id in an AndCondition and returns First() of the
        /// result. An Id with no row throws InvalidOperationException, and if several rows share
        /// the Id only the first one returned is kept.
        /// </summary>
        internal static SIL_SpecificationsLegacy GetByKey(int id, DbConnection cn)
        {
            return GetList(
            new AndCondition(
            new List<IWhereCondition>
            {
                new EqualCondition(Column.Id, id)

            }.ToArray())
            , cn).First();
        }
        #endregion

        #region Column-Names
        /// <summary>
        /// Built once when the type is initialised, it reads 'select Id, Serie, MarketArea, Valid,
        /// ...' through '... PressureDropFactor, AreaFactor from [dbo].[SIL_Specifications]'.
        /// Enum.GetNames returns names in value order, which equals declaration order here because
        /// no member has an explicit value.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[SIL_Specifications]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Member names must match the table's column names exactly, and their order sets the
        /// ordinals the getters use. Reordering members stays consistent because both the query and
        /// the getters follow the enum, but renaming a member changes the SELECT list.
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
        #endregion

    }
}
