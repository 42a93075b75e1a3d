/*
 * Maps rows of the VFC_Series table to read-only objects that DataCollection loads. One static
 * select names every Column member in declaration order, so each property reads its value by
 * casting its Column member to an int ordinal. GetList runs that select alone or with a where
 * clause appended. GetByKey builds an AND of equality tests on Series and Size and returns the
 * first row of the result. The property setters are empty, so an assignment changes nothing that
 * is read back.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using NLog;
using System.Data.Common;
using System.Linq;
using NLog.Fluent;

namespace CYSADEX.Data.Models
{
    public class VFC_SeriesLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    { 
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SeriesLegacy(){}
        
        /// <summary>
        /// The getters below look values up by ordinal, so this reader must come from the select in
        /// sql, whose column order follows Column.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SeriesLegacy(IDataReader rdr): base(rdr)
        {
        }

        [DisplayName(@"Valid")]
        public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid);} set{} }
        [DisplayName(@"Series")]
        public virtual string Series { get { return GetStringValue((int)Column.Series); } set { } }
        [DisplayName(@"Type")]
        public virtual string Type { get { return GetNullOrStringValue((int)Column.Type);} set{} }
        [DisplayName(@"HasVolumeflowData")]
        public virtual bool HasVolumeflowData { get { return GetNonNullableValue<bool>((int)Column.HasVolumeflowData);} set{} }
        [DisplayName(@"HasConstantFlow")]
        public virtual bool HasConstantFlow { get { return GetNonNullableValue<bool>((int)Column.HasConstantFlow);} set{} }
        [DisplayName(@"HasVariableFlow")]
        public virtual bool HasVariableFlow { get { return GetNonNullableValue<bool>((int)Column.HasVariableFlow);} set{} }
        [DisplayName(@"HasAcousticData")]
        public virtual bool HasAcousticData { get { return GetNonNullableValue<bool>((int)Column.HasAcousticData);} set{} }
        [DisplayName(@"DeltaPaMin")]
        public virtual int DeltaPaMin { get { return GetNonNullableValue<int>((int)Column.DeltaPaMin);} set{} }
        [DisplayName(@"DeltaPaMax")]
        public virtual int DeltaPaMax { get { return GetNonNullableValue<int>((int)Column.DeltaPaMax);} set{} }
        [DisplayName(@"DeltaPaDefault")]
        public virtual int DeltaPaDefault { get { return GetNonNullableValue<int>((int)Column.DeltaPaDefault);} set{} }
        [DisplayName(@"StandardSilencer")]
        public virtual string StandardSilencer { get { return GetNullOrStringValue((int)Column.StandardSilencer);} set{} }
        [DisplayName(@"SpigotType")]
        public virtual string SpigotType { get { return GetNullOrStringValue((int)Column.SpigotType);} set{} }
        [DisplayName(@"Leaflet")]
        public virtual string Leaflet { get { return GetNullOrStringValue((int)Column.Leaflet);} set{} }
        [DisplayName(@"Size")]
        public virtual string Size { get { return GetStringValue((int)Column.Size); } set { } }
        [DisplayName(@"CValue")]
        public virtual double CValue { get { return GetNonNullableValue<double>((int)Column.CValue);} set{} }
        [DisplayName(@"Torque")]
        public virtual int Torque { get { return GetNonNullableValue<int>((int)Column.Torque);} set{} }
        [DisplayName(@"Volume1")]
        public virtual int Volume1 { get { return GetNonNullableValue<int>((int)Column.Volume1);} set{} }
        /// <summary>
        /// Volume2 to Volume4 are typed int? while Volume1 and Volume5 are plain int, so only the
        /// middle three volumes can come back as null.
        /// </summary>
        [DisplayName(@"Volume2")]
        public virtual int? Volume2 { get { return GetNullableValue<int>((int)Column.Volume2);} set{} }
        [DisplayName(@"Volume3")]
        public virtual int? Volume3 { get { return GetNullableValue<int>((int)Column.Volume3);} set{} }
        [DisplayName(@"Volume4")]
        public virtual int? Volume4 { get { return GetNullableValue<int>((int)Column.Volume4);} set{} }
        [DisplayName(@"Volume5")]
        public virtual int Volume5 { get { return GetNonNullableValue<int>((int)Column.Volume5);} set{} }
        [DisplayName(@"VolumeFlowStep")]
        public virtual string VolumeFlowStep { get { return GetNullOrStringValue((int)Column.VolumeFlowStep);} set{} }
        internal static DataCollection<VFC_SeriesLegacy> GetList(DbConnection cn)
        {
            // No filter is added, so every row of the table becomes an item.
            return new DataCollection<VFC_SeriesLegacy>(sql, cn);
        }

        internal static  DataCollection<VFC_SeriesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's text is joined straight after the closing bracket of the table name
            // with nothing in between, so ToQuery has to supply its own leading space and keyword.
            return new DataCollection<VFC_SeriesLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static VFC_SeriesLegacy GetByKey(string series, string size, DbConnection cn)
        {
            // For a series s and a size z, the where clause tests Series = s and Size = z
            // together. Only the first row returned is kept, so a second row with the same pair is
            // ignored.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(VFC_SeriesLegacy.Column.Series, series), new EqualCondition(VFC_SeriesLegacy.Column.Size, size)}.ToArray()), cn).First();
        }

        /// <summary>
        /// This string is built once for the type, e.g. "select Valid, Series, Type, ... from
        /// [VFC_Series]". The table name is bracketed but has no schema. Renaming or reordering a
        /// Column member changes the query and the getter ordinals together.
        /// </summary>
        private static readonly string sql = $"select {string.Join(", ", Enum.GetNames(typeof (Column)))} from [" + @"VFC_Series" + "]";

        /// <summary>
        /// Each name must match a VFC_Series column exactly, and its numeric value is its position
        /// in the select. For example, Series is 1, Size is 13 and CValue is 14; CValue is read as
        /// a double.
        /// </summary>
        public enum Column
        {
            Valid,
            Series,
            Type,
            HasVolumeflowData,
            HasConstantFlow,
            HasVariableFlow,
            HasAcousticData,
            DeltaPaMin,
            DeltaPaMax,
            DeltaPaDefault,
            StandardSilencer,
            SpigotType,
            Leaflet,
            Size,
            CValue,
            Torque,
            Volume1,
            Volume2,
            Volume3,
            Volume4,
            Volume5,
            VolumeFlowStep
        }
    }
}
