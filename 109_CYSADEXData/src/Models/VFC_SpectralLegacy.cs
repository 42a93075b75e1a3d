/*
 * Loads rows of [dbo].[VFC_Spectral] as read-only objects. Each holds a series, an optional size,
 * a type, a volume flow and a pressure value, followed by eight band values from F63Hz to F8kHz.
 * The select is generated from Column and each getter reads the value at its member's ordinal, so
 * the enum, the query and the getters stay aligned. GetList fetches all rows or the rows a
 * condition selects. GetByKey filters on Id alone and returns the first row of that result.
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
    public class VFC_SpectralLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    { 
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SpectralLegacy(){}
        
        /// <summary>
        /// The getters read by ordinal, so the reader must be positioned on a row produced by the
        /// select in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SpectralLegacy(IDataReader rdr): base(rdr)
        {
        }

        [DisplayName(@"Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id);} set{} }
        [DisplayName(@"Series")]
        public virtual string Series { get { return GetStringValue((int)Column.Series); } set { } }
        [DisplayName(@"Size")]
        public virtual string Size { get { return GetNullOrStringValue((int)Column.Size);} set{} }
        [DisplayName(@"Type")]
        public virtual string Type { get { return GetStringValue((int)Column.Type); } set { } }
        /// <summary>
        /// VolumeFlow is read as a double while PAValue is read as an int, so pressure values leave
        /// this type as whole numbers.
        /// </summary>
        [DisplayName(@"VolumeFlow")]
        public virtual double VolumeFlow { get { return GetNonNullableValue<double>((int)Column.VolumeFlow);} set{} }
        [DisplayName(@"PAValue")]
        public virtual int PAValue { get { return GetNonNullableValue<int>((int)Column.PAValue);} set{} }
        /// <summary>
        /// All eight band getters read non-nullable doubles at the consecutive ordinals 6 through
        /// 13.
        /// </summary>
        [DisplayName(@"F63Hz")]
        public virtual double F63Hz { get { return GetNonNullableValue<double>((int)Column.F63Hz);} set{} }
        [DisplayName(@"F125Hz")]
        public virtual double F125Hz { get { return GetNonNullableValue<double>((int)Column.F125Hz);} set{} }
        [DisplayName(@"F250Hz")]
        public virtual double F250Hz { get { return GetNonNullableValue<double>((int)Column.F250Hz);} set{} }
        [DisplayName(@"F500Hz")]
        public virtual double F500Hz { get { return GetNonNullableValue<double>((int)Column.F500Hz);} set{} }
        [DisplayName(@"F1kHz")]
        public virtual double F1kHz { get { return GetNonNullableValue<double>((int)Column.F1kHz);} set{} }
        [DisplayName(@"F2kHz")]
        public virtual double F2kHz { get { return GetNonNullableValue<double>((int)Column.F2kHz);} set{} }
        [DisplayName(@"F4kHz")]
        public virtual double F4kHz { get { return GetNonNullableValue<double>((int)Column.F4kHz);} set{} }
        [DisplayName(@"F8kHz")]
        public virtual double F8kHz { get { return GetNonNullableValue<double>((int)Column.F8kHz);} set{} }
        internal static DataCollection<VFC_SpectralLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_SpectralLegacy>(sql, cn);
        }

        internal static  DataCollection<VFC_SpectralLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly after "[VFC_Spectral]", so it has to carry
            // its own leading space and keyword.
            return new DataCollection<VFC_SpectralLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static VFC_SpectralLegacy GetByKey(int id, DbConnection cn)
        {
            // A single EqualCondition on Id is wrapped in an AndCondition, so the where clause has
            // one term. For id 42 it tests Id = 42, and the first matching row is returned.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(VFC_SpectralLegacy.Column.Id, id)}.ToArray()), cn).First();
        }

        private static readonly string sql = $"select {string.Join(", ", Enum.GetNames(typeof (Column)))} from " + @"[dbo].[VFC_Spectral]" + "";

        /// <summary>
        /// Ordinals run Id 0, Series 1, Size 2, Type 3, VolumeFlow 4 and PAValue 5, then the bands
        /// at 6 to 13.
        /// </summary>
        public enum Column
        {
            Id,
            Series,
            Size,
            Type,
            VolumeFlow,
            PAValue,
            F63Hz,
            F125Hz,
            F250Hz,
            F500Hz,
            F1kHz,
            F2kHz,
            F4kHz,
            F8kHz
        }
    }
}
