/*
 * Represents rows of the [OrderCode] table as read-only items, including optional VDI values and
 * flags. The select list is built from the Column enum and the getters read by enum ordinal.
 * GetList and GetByKey pass the SQL to DataCollection with the caller's connection. Two
 * convenience properties turn the nullable VDIPart and VDICategory into plain integers. Two
 * columns are marked obsolete as compile errors, yet they remain in the enum and therefore in
 * every query.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    public class OrderCodeLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        /// <summary>
        /// GetValueOrDefault yields 0 when VDIPart is null, so a null part and a stored 0 look the
        /// same here. A stored 3 returns 3.
        /// </summary>
        public int VDIPartResolved { get { return VDIPart.GetValueOrDefault(); } }
        /// <summary>
        /// Performs the same conversion for VDICategory, where null becomes 0.
        /// </summary>
        public int VDICategoryResolved { get { return VDICategory.GetValueOrDefault(); } }
        #region constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public OrderCodeLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public OrderCodeLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region properties
        
        [DisplayName("OrderCodeID")]
        public virtual int OrderCodeID
        {
            get { return GetNonNullableValue<int>((int)Column.OrderCodeID); }
            // Assignments are discarded; the getter reads the loaded row.
            set { }
        }
        
        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>((int)Column.Valid); }
            set { }
        }

        /// <summary>
        /// Marked obsolete as an error, so code that references it does not compile. Manufacturer
        /// still stays in Column and is selected at ordinal 2.
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Manufacturer")]
        public virtual string Manufacturer
        {
            get { return GetNullOrStringValue((int)Column.Manufacturer); }
            set { }
        }
        
        [DisplayName("SerieID")]
        public virtual int SerieID
        {
            get { return GetNonNullableValue<int>((int)Column.SerieID); }
            set { }
        }

        /// <summary>
        /// As with Manufacturer, using this property is a compile error, while SeparatorID is still
        /// selected at ordinal 4.
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("SeparatorID")]
        public virtual int? SeparatorID
        {
            get { return GetNullableValue<int>((int)Column.SeparatorID); }
            set { }
        }
        
        [DisplayName("Comment")]
        public virtual string Comment
        {
            get { return GetNullOrStringValue((int)Column.Comment); }
            set { }
        }
        
        [DisplayName("Layout")]
        public virtual string Layout
        {
            get { return GetStringValue((int)Column.Layout); }
            set { }
        }
        
        [DisplayName("Version")]
        public virtual string Version
        {
            get { return GetStringValue((int)Column.Version); }
            set { }
        }
        
        [DisplayName("VDI110Filename")]
        public virtual string VDI110Filename
        {
            get { return GetNullOrStringValue((int)Column.VDI110Filename); }
            set { }
        }
        
        [DisplayName("VDIPart")]
        public virtual int? VDIPart
        {
            // VDIPartResolved maps a null here to 0.
            get { return GetNullableValue<int>((int)Column.VDIPart); }
            set { }
        }
        
        [DisplayName("VDICategory")]
        public virtual int? VDICategory
        {
            get { return GetNullableValue<int>((int)Column.VDICategory); }
            set { }
        }
        
        [DisplayName("XBimCalculateSteps")]
        public virtual bool? XBimCalculateSteps
        {
            // The bool? type allows three states here: true, false or null.
            get { return GetNullableValue<bool>((int)Column.XBimCalculateSteps); }
            set { }
        }
        /// <summary>
        /// Expands to "select OrderCodeID, Valid, Manufacturer, ..., XBimCalculateSteps from
        /// [OrderCode]" in declaration order. Unlike the tables in the other files, the name here
        /// has no [dbo] prefix.
        /// </summary>
        private static string sql = string.Format("select {0} from [OrderCode]", string.Join(", ",System.Enum.GetNames(typeof(Column))));
        internal static DataCollections.DataCollection<OrderCodeLegacy> GetList(System.Data.Common.DbConnection cn)
        {
          return new DataCollections.DataCollection<OrderCodeLegacy>(sql, cn);
        }
        
        internal static DataCollections.DataCollection<OrderCodeLegacy> GetList(
            IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
          // The condition text is appended right after the table name with no space.
          return new DataCollections.DataCollection<OrderCodeLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static OrderCodeLegacy GetByKey(int orderCodeID,
            System.Data.Common.DbConnection cn)
        {
            // First() throws InvalidOperationException when no row has this OrderCodeID.
            return GetList(
                new AndCondition(
                    new List<IWhereCondition>()
                    {
                        new EqualCondition(Column.OrderCodeID, orderCodeID)
                    }.ToArray()
                ), cn).First();
        }
        
        /// <summary>
        /// There are twelve members, and their order fixes both the select list and the ordinal
        /// each getter reads. The obsolete Manufacturer and SeparatorID entries are still
        /// referenced by their getters.
        /// </summary>
        public enum Column
        {
            OrderCodeID,
            Valid,
            Manufacturer,
            SerieID,
            SeparatorID,
            Comment,
            Layout,
            Version,
            VDI110Filename,
            VDIPart,
            VDICategory,
            XBimCalculateSteps,
        }

        #endregion
    }
}
