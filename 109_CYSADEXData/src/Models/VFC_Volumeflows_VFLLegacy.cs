/*
 * Maps rows of the VFC_Volumeflows_VFL table to read-only objects with eleven optional position
 * values plus Unit, Size and Valid. The select lists every Column member in declaration order, and
 * each getter reads the value at its member's ordinal. GetList returns all rows or the rows a
 * condition chooses. GetByKey combines equality on Unit and Size with AND and returns the first
 * row. The empty setters mean that assignments to these properties are discarded.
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
    public class VFC_Volumeflows_VFLLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    { 
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_Volumeflows_VFLLegacy(){}
        
        /// <summary>
        /// The getters depend on column order, so the reader must come from the select in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_Volumeflows_VFLLegacy(IDataReader rdr): base(rdr)
        {
        }

        /// <summary>
        /// Position01 to Position11 are all double? at ordinals 0 to 10, so any of them may be null
        /// for a given Unit and Size.
        /// </summary>
        [DisplayName(@"Position01")]
        public virtual double? Position01 { get { return GetNullableValue<double>((int)Column.Position01);} set{} }
        [DisplayName(@"Position02")]
        public virtual double? Position02 { get { return GetNullableValue<double>((int)Column.Position02);} set{} }
        [DisplayName(@"Position03")]
        public virtual double? Position03 { get { return GetNullableValue<double>((int)Column.Position03);} set{} }
        [DisplayName(@"Position04")]
        public virtual double? Position04 { get { return GetNullableValue<double>((int)Column.Position04);} set{} }
        [DisplayName(@"Position05")]
        public virtual double? Position05 { get { return GetNullableValue<double>((int)Column.Position05);} set{} }
        [DisplayName(@"Position06")]
        public virtual double? Position06 { get { return GetNullableValue<double>((int)Column.Position06);} set{} }
        [DisplayName(@"Position07")]
        public virtual double? Position07 { get { return GetNullableValue<double>((int)Column.Position07);} set{} }
        [DisplayName(@"Position08")]
        public virtual double? Position08 { get { return GetNullableValue<double>((int)Column.Position08);} set{} }
        [DisplayName(@"Position09")]
        public virtual double? Position09 { get { return GetNullableValue<double>((int)Column.Position09);} set{} }
        [DisplayName(@"Position10")]
        public virtual double? Position10 { get { return GetNullableValue<double>((int)Column.Position10);} set{} }
        [DisplayName(@"Position11")]
        public virtual double? Position11 { get { return GetNullableValue<double>((int)Column.Position11);} set{} }
        /// <summary>
        /// Unit (ordinal 11) and Size (ordinal 12) together form the GetByKey lookup. Here Size is
        /// an int, not a string.
        /// </summary>
        [DisplayName(@"Unit")]
        public virtual string Unit { get { return GetStringValue((int)Column.Unit); } set { } }
        [DisplayName(@"Size")]
        public virtual int Size { get { return GetNonNullableValue<int>((int)Column.Size);} set{} }
        /// <summary>
        /// Valid is the last member, at ordinal 13.
        /// </summary>
        [DisplayName(@"Valid")]
        public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid);} set{} }
        internal static DataCollection<VFC_Volumeflows_VFLLegacy> GetList(DbConnection cn)
        {
            // No filter is applied, so every row of the table is loaded.
            return new DataCollection<VFC_Volumeflows_VFLLegacy>(sql, cn);
        }

        internal static  DataCollection<VFC_Volumeflows_VFLLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is joined right after "[VFC_Volumeflows_VFL]" with nothing in
            // between, so it must supply its own leading space and keyword.
            return new DataCollection<VFC_Volumeflows_VFLLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static VFC_Volumeflows_VFLLegacy GetByKey(string unit, int size, DbConnection cn)
        {
            // For a unit u and size 250, the where clause tests Unit = u and Size = 250. Only the
            // first matching row is returned, and any duplicates are ignored.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(VFC_Volumeflows_VFLLegacy.Column.Unit, unit), new EqualCondition(VFC_Volumeflows_VFLLegacy.Column.Size, size)}.ToArray()), cn).First();
        }

        /// <summary>
        /// The table name is bracketed without a schema. The text reads "select Position01,
        /// Position02, ..., Unit, Size, Valid from [VFC_Volumeflows_VFL]".
        /// </summary>
        private static readonly string sql = $"select {string.Join(", ", Enum.GetNames(typeof (Column)))} from [" + @"VFC_Volumeflows_VFL" + "]";

        /// <summary>
        /// Declaration order is the ordinal order, so the positions come first and Unit, Size and
        /// Valid last. A member whose name is not a column of the table makes the whole select
        /// fail.
        /// </summary>
        public enum Column
        {
            Position01,
            Position02,
            Position03,
            Position04,
            Position05,
            Position06,
            Position07,
            Position08,
            Position09,
            Position10,
            Position11,
            Unit,
            Size,
            Valid
        }
    }
}
