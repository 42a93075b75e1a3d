/*
 * Loads [OrderCode] rows into read-only OrderCodeLegacy items through DataCollection. The Column
 * enum, which ends in VDICategory, generates the select list and gives each getter its reader
 * index. Manufacturer and SeparatorID are marked obsolete as errors, so no code may read them, yet
 * their members keep their places in the enum and the query. VDIPart and VDICategory are nullable,
 * with companion properties that turn null into zero.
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
    public class OrderCodeLegacy : DataCollectionItem
    {
        /// <summary>
        /// Selects eleven columns, OrderCodeID through VDICategory, from [OrderCode] with no schema
        /// prefix.
        /// </summary>
        private static string sql = string.Format(
            "select {0} from [OrderCode]",
            string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public OrderCodeLegacy(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public OrderCodeLegacy(IDataReader rdr) : base(rdr){}

        [DisplayName("OrderCodeID")]
        public virtual int OrderCodeID
        {
            get { return GetNonNullableValue<int>((int) Column.OrderCodeID); }
            set {}
        }
        
        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>((int) Column.Valid); }
            set {}
        }
        
		/// <summary>
		/// Any reference to this property fails to compile because the Obsolete error flag is true.
		/// The enum member still holds index 2, so SerieID keeps reading index 3.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Manufacturer")]
        public virtual string Manufacturer
        {
            get { return GetNullOrStringValue((int) Column.Manufacturer); }
            set {}
        }

        [DisplayName("SerieID")]
        public virtual int SerieID
        {
            get { return GetNonNullableValue<int>((int) Column.SerieID); }
            set {}
        }
        
		/// <summary>
		/// This is also an error-level obsolete member. Removing Column.SeparatorID would move
		/// Comment from index 5 to 4 and misalign every later getter.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("SeparatorID")]
        public virtual int? SeparatorID
        {
            get { return GetNullableValue<int>((int) Column.SeparatorID); }
            set {}
        }
        
        [DisplayName("Comment")]
        public virtual string Comment
        {
            get { return GetNullOrStringValue((int) Column.Comment); }
            set {}
        }
        
        [DisplayName("Layout")]
        public virtual string Layout
        {
            get { return GetStringValue((int) Column.Layout); }
            set {}
        }

        [DisplayName("Version")]
        public virtual string Version
        {
            get { return GetStringValue((int) Column.Version); }
            set {}
        }
        
        [DisplayName("VDI110Filename")]
        public virtual string VDI110Filename
        {
            get { return GetNullOrStringValue((int) Column.VDI110Filename); }
            set {}
        }
        
        [DisplayName("VDIPart")]
        public virtual int? VDIPart
        {
            // Nullable int; callers who want a plain number use VDIPartResolved.
            get { return GetNullableValue<int>((int) Column.VDIPart); }
            set {}
        }

        [DisplayName("VDICategory")]
        public virtual int? VDICategory
        {
            get { return GetNullableValue<int>((int) Column.VDICategory); }
            set { }
        }


        /// <summary>
        /// Null collapses to 0: a VDIPart of 3 gives 3 and a null VDIPart gives 0, so a stored 0
        /// cannot be told apart from a missing value here.
        /// </summary>
        public int VDIPartResolved => this.VDIPart.GetValueOrDefault(0);
        /// <summary>
        /// Same rule for VDICategory. These two properties are computed, have no setter and no
        /// Column member, so they are not part of the select list.
        /// </summary>
        public int VDICategoryResolved => this.VDICategory.GetValueOrDefault(0);

        internal static DataCollection<OrderCodeLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<OrderCodeLegacy>(sql, cn);
        }

        internal static DataCollection<OrderCodeLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<OrderCodeLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static OrderCodeLegacy GetByKey(int orderCodeID,DbConnection cn)
        {
		    // First throws InvalidOperationException when no order code has this id.
		    return GetList(new AndCondition(
                            new List<IWhereCondition>{
                                new EqualCondition(Column.OrderCodeID, orderCodeID),
                            }.ToArray()), cn).First();
        }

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
		    }
    }
}
