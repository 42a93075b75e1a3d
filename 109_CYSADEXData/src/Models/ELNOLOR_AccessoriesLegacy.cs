/*
 * Maps rows of [dbo].[ELNOLOR_Accessories] to read-only objects whose twenty-seven properties are
 * all strings. The Column enum ties everything together: its member names, in declaration order,
 * form the select list, and each getter casts its own member to an int to read that position in
 * the row, so enum order, select order and getter index always match. GetList runs the query with
 * or without an appended condition, and GetByKey builds an equality condition on identifier and
 * keeps the first result.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Read-only control-box accessory row from ELNOLOR_Accessories, looked up by identifier. All
    /// seventeen columns come back as strings, including counts and space figures, so callers must
    /// parse any numbers themselves.
    /// </summary>
    public class ELNOLOR_AccessoriesLegacy : DataCollectionItem
   {
       #region Constructors
        /// <summary>
        /// Both constructors are hidden from IntelliSense by EditorBrowsable(Never) but stay
        /// public; the IDataReader overload passes the reader straight to the DataCollectionItem
        /// base constructor and reads nothing itself.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ELNOLOR_AccessoriesLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ELNOLOR_AccessoriesLegacy(IDataReader rdr) : base(rdr) { }
       #endregion 

        #region Properties
        [DisplayName("identifier")]
        public virtual string identifier 
        {
            // Reads ordinal 0, since identifier is the first Column member; the empty setter
            // silently drops any assignment, and every property in this class has the same empty
            // setter.
            get{ return GetStringValue((int)Column.identifier); }
            set{}
        }
        
        [DisplayName("type")]
        public virtual string type 
        {
            get{ return GetStringValue((int)Column.type); }
            set{}
        }
        
        [DisplayName("name")]
        public virtual string name 
        {
            get{ return GetStringValue((int)Column.name); }
            set{}
        }
        
        [DisplayName("Comment")]
        public virtual string Comment 
        {
            // Comment and every later column are read with GetNullOrStringValue, unlike
            // identifier, type and name, which use GetStringValue, so choose the matching helper
            // when adding or moving a column.
            get{ return GetNullOrStringValue((int)Column.Comment); }
            set{}
        }
        
        [DisplayName("sort")]
        public virtual string sort 
        {
            get{ return GetNullOrStringValue((int)Column.sort); }
            set{}
        }
        
        [DisplayName("main_type")]
        public virtual string main_type 
        {
            get{ return GetNullOrStringValue((int)Column.main_type); }
            set{}
        }
        
        [DisplayName("sub_type")]
        public virtual string sub_type 
        {
            get{ return GetNullOrStringValue((int)Column.sub_type); }
            set{}
        }
        
        [DisplayName("display_name")]
        public virtual string display_name 
        {
            get{ return GetNullOrStringValue((int)Column.display_name); }
            set{}
        }
        
        [DisplayName("space_consuming_in_controlbox")]
        public virtual string space_consuming_in_controlbox 
        {
            get{ return GetNullOrStringValue((int)Column.space_consuming_in_controlbox); }
            set{}
        }
        
        [DisplayName("space_in_r")]
        public virtual string space_in_r 
        {
            get{ return GetNullOrStringValue((int)Column.space_in_r); }
            set{}
        }
        
        [DisplayName("space_in_k")]
        public virtual string space_in_k 
        {
            get{ return GetNullOrStringValue((int)Column.space_in_k); }
            set{}
        }
        
        [DisplayName("count_relay")]
        public virtual string count_relay 
        {
            get{ return GetNullOrStringValue((int)Column.count_relay); }
            set{}
        }
        
        [DisplayName("display_relevant")]
        public virtual string display_relevant 
        {
            get{ return GetNullOrStringValue((int)Column.display_relevant); }
            set{}
        }
        
        [DisplayName("additional_text")]
        public virtual string additional_text 
        {
            get{ return GetNullOrStringValue((int)Column.additional_text); }
            set{}
        }
        
        /// <summary>
        /// From space_reserve to dp_display the properties carry no DisplayName attribute, so
        /// TypeDescriptor-based views such as property grids show the raw property name instead.
        /// </summary>
        public virtual string space_reserve 
        {
            get{ return GetNullOrStringValue((int)Column.space_reserve); }
            set{}
        }
        
        public virtual string net_space_in_r 
        {
            get{ return GetNullOrStringValue((int)Column.net_space_in_r); }
            set{}
        }
        
        public virtual string net_space_in_k 
        {
            get{ return GetNullOrStringValue((int)Column.net_space_in_k); }
            set{}
        }
        
        public virtual string cat1 
        {
            get{ return GetNullOrStringValue((int)Column.cat1); }
            set{}
        }
        
        public virtual string cat2 
        {
            get{ return GetNullOrStringValue((int)Column.cat2); }
            set{}
        }
        
        public virtual string Category 
        {
            get{ return GetNullOrStringValue((int)Column.Category); }
            set{}
        }
        
        public virtual string type_text 
        {
            get{ return GetNullOrStringValue((int)Column.type_text); }
            set{}
        }
        
        public virtual string component 
        {
            get{ return GetNullOrStringValue((int)Column.component); }
            set{}
        }
        
        public virtual string cabinet_identifier 
        {
            get{ return GetNullOrStringValue((int)Column.cabinet_identifier); }
            set{}
        }
        
        public virtual string ck_is_sale 
        {
            get{ return GetNullOrStringValue((int)Column.ck_is_sale); }
            set{}
        }
        
        public virtual string option_number_of_displays 
        {
            get{ return GetNullOrStringValue((int)Column.option_number_of_displays); }
            set{}
        }
        
        public virtual string control_panel 
        {
            get{ return GetNullOrStringValue((int)Column.control_panel); }
            set{}
        }
        
        public virtual string dp_display 
        {
            get{ return GetNullOrStringValue((int)Column.dp_display); }
            set{}
        }
        
        #endregion
        #region Enumerations
        /// <summary>
        /// Declaration order sets each getter's ordinal, e.g. identifier 0, Comment 3, dp_display
        /// 26. Inserting a member shifts every later ordinal, but the select list is built from the
        /// same enum, so the two stay aligned; a new member must still name a real column of the
        /// table.
        /// </summary>
        public enum Column
        {
            identifier,
            type,
            name,
            Comment,
            sort,
            main_type,
            sub_type,
            display_name,
            space_consuming_in_controlbox,
            space_in_r,
            space_in_k,
            count_relay,
            display_relevant,
            additional_text,
            space_reserve,
            net_space_in_r,
            net_space_in_k,
            cat1,
            cat2,
            Category,
            type_text,
            component,
            cabinet_identifier,
            ck_is_sale,
            option_number_of_displays,
            control_panel,
            dp_display,
        }
        #endregion

        #region Collection Access
        private static string sql = string.Format("select {0} from [dbo].[ELNOLOR_Accessories]", string.Join(", ", Enum.GetNames(typeof(Column))));
        
        /// <summary>
        /// Unfiltered query over the whole table; the connection goes straight to DataCollection,
        /// and this method neither opens nor closes it.
        /// </summary>
        internal static DataCollection<ELNOLOR_AccessoriesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ELNOLOR_AccessoriesLegacy>(sql, cn);
        }

        /// <summary>
        /// The ToQuery text is appended directly after the table name, with no separator added
        /// here, so it must continue the select statement on its own. A null condition throws
        /// NullReferenceException before any query is built.
        /// </summary>
        internal static DataCollection<ELNOLOR_AccessoriesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<ELNOLOR_AccessoriesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Wraps one EqualCondition on identifier in an AndCondition and returns the first row.
        /// With System.Linq's First, an empty result throws InvalidOperationException; if several
        /// rows share the identifier, the query has no ORDER BY, so which one comes back is not
        /// fixed.
        /// </summary>
        internal static ELNOLOR_AccessoriesLegacy GetByKey(string identifier, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>{ new EqualCondition(Column.identifier, identifier)}.ToArray()), cn).First();
        }
        #endregion
   }
}
