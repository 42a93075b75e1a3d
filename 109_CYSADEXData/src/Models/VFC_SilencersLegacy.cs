/*
 * Reads rows of [dbo].[VFC_Silencers] into read-only objects through DataCollection. A single
 * select built from the Column enum lets each property read the value at its member's ordinal.
 * GetList returns every row or, given a condition, the rows that condition's query text selects;
 * this type has no key lookup. Five properties carry Obsolete with the error flag set, so code
 * that reads them does not compile, yet their columns stay in Column and are still fetched.
 */
using System;
using System.ComponentModel;
using System.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using NLog;
using System.Data.Common;
using NLog.Fluent;

namespace CYSADEX.Data.Models
{
    public class VFC_SilencersLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    { 
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SilencersLegacy(){}
        
        /// <summary>
        /// Values are read by ordinal, so the reader must have been opened on the select in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_SilencersLegacy(IDataReader rdr): base(rdr)
        {
        }

        [DisplayName(@"Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id);} set{} }
        [DisplayName(@"Valid")]
        public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid);} set{} }
        [DisplayName(@"InternalName")]
        public virtual string InternalName { get { return GetStringValue((int)Column.InternalName); } set { } }
        [DisplayName(@"DisplayName")]
        public virtual string DisplayName { get { return GetStringValue((int)Column.DisplayName); } set { } }
        /// <summary>
        /// The error-level Obsolete stops callers from compiling against this property. The column
        /// is still selected because Description keeps ordinal 4 in Column, and that keeps VFCOnly
        /// and every later member at their current positions.
        /// </summary>
        [Obsolete(@"DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName(@"Description")]
        public virtual string Description { get { return GetNullOrStringValue((int)Column.Description);} set{} }
        [DisplayName(@"VFCOnly")]
        public virtual bool VFCOnly { get { return GetNonNullableValue<bool>((int)Column.VFCOnly);} set{} }
        [DisplayName(@"OrderCodeTemplate")]
        public virtual string OrderCodeTemplate { get { return GetNullOrStringValue((int)Column.OrderCodeTemplate);} set{} }
        [DisplayName(@"Lengths")]
        public virtual string Lengths { get { return GetNullOrStringValue((int)Column.Lengths);} set{} }
        /// <summary>
        /// NominalWidthMin is the only non-obsolete numeric property typed int?, so it is the only
        /// one of them that can return null.
        /// </summary>
        [DisplayName(@"NominalWidthMin")]
        public virtual int? NominalWidthMin { get { return GetNullableValue<int>((int)Column.NominalWidthMin);} set{} }
        [DisplayName(@"Usage")]
        public virtual string Usage { get { return GetStringValue((int)Column.Usage);} set{} }
        [Obsolete(@"DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName(@"ProductGroup")]
        public virtual string ProductGroup { get { return GetNullOrStringValue((int)Column.ProductGroup);} set{} }
        [Obsolete(@"DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName(@"Branch")]
        public virtual string Branch { get { return GetNullOrStringValue((int)Column.Branch);} set{} }
        [Obsolete(@"DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName(@"DateCreated")]
        public virtual DateTime? DateCreated { get { return GetNullableValue<DateTime>((int)Column.DateCreated);} set{} }
        [Obsolete(@"DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName(@"DateChanged")]
        public virtual DateTime? DateChanged { get { return GetNullableValue<DateTime>((int)Column.DateChanged);} set{} }
        internal static DataCollection<VFC_SilencersLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_SilencersLegacy>(sql, cn);
        }

        internal static  DataCollection<VFC_SilencersLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Nothing separates the table name from the condition text, so the text must begin
            // with its own spacing and keyword.
            return new DataCollection<VFC_SilencersLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        /// <summary>
        /// This table is schema-qualified as [dbo]. The trailing empty string adds nothing, so
        /// appended conditions follow the closing bracket directly.
        /// </summary>
        private static readonly string sql = $"select {string.Join(", ", Enum.GetNames(typeof (Column)))} from " + @"[dbo].[VFC_Silencers]" + "";

        /// <summary>
        /// There are fourteen members at ordinals 0 to 13. The obsolete ones still hold their
        /// slots: Description 4, ProductGroup 10, Branch 11, DateCreated 12 and DateChanged 13.
        /// </summary>
        public enum Column
        {
            Id,
            Valid,
            InternalName,
            DisplayName,
            Description,
            VFCOnly,
            OrderCodeTemplate,
            Lengths,
            NominalWidthMin,
            Usage,
            ProductGroup,
            Branch,
            DateCreated,
            DateChanged
        }
    }
}
