/*
 * Loads rows of [dbo].[VFC_SystemAttenuation] as read-only objects that carry an Id, a Type string
 * and eight band values. DataCollection runs the select built from Column, and each getter reads
 * its column by that member's ordinal. GetList returns every row or the rows a condition selects.
 * GetByKey narrows the result to one Id and returns the first row found. The empty setters discard
 * any assignment.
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
    public class VFC_SystemAttenuationLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    { 
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SystemAttenuationLegacy(){}
        
        /// <summary>
        /// Each value is fetched by position, so this reader must come from the select in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SystemAttenuationLegacy(IDataReader rdr): base(rdr)
        {
        }

        [DisplayName(@"Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id);} set{} }
        [DisplayName(@"Type")]
        public virtual string Type { get { return GetStringValue((int)Column.Type); } set { } }
        /// <summary>
        /// All eight bands are non-nullable doubles; F63Hz reads ordinal 2 and F8kHz reads ordinal
        /// 9.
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
        internal static DataCollection<VFC_SystemAttenuationLegacy> GetList(DbConnection cn)
        {
            // Without a condition, the whole table is read.
            return new DataCollection<VFC_SystemAttenuationLegacy>(sql, cn);
        }

        internal static  DataCollection<VFC_SystemAttenuationLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's text follows the closing bracket directly, so it must start with its
            // own spacing and keyword.
            return new DataCollection<VFC_SystemAttenuationLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static VFC_SystemAttenuationLegacy GetByKey(int id, DbConnection cn)
        {
            // This is an AndCondition holding one EqualCondition on Id. For id 7 the where clause
            // tests only Id = 7, and of the rows returned only the first is kept.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(VFC_SystemAttenuationLegacy.Column.Id, id)}.ToArray()), cn).First();
        }

        /// <summary>
        /// Select list comes from Column in declaration order, so the ten members map to ordinals 0
        /// through 9.
        /// </summary>
        private static readonly string sql = $"select {string.Join(", ", Enum.GetNames(typeof (Column)))} from " + @"[dbo].[VFC_SystemAttenuation]" + "";

        /// <summary>
        /// Each member name must exist as a column in VFC_SystemAttenuation. Adding a member also
        /// adds it to the select and needs a property that reads the new ordinal.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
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
