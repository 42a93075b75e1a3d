/*
 * Maps rows of the Accessory table to typed read-only properties and builds the select statements
 * that load them. The Column enum drives both the select list and the cell indexes. GetList runs
 * the select through DataCollection, the base reader constructor captures each row, and each
 * property reads its cell by enum value. GetByKey narrows the list to one GroupID with an AND of a
 * single equality condition.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// This datarecord describes an accessory.
    /// </summary>    
    public class AccessoryLegacy : DataCollectionItem
    {
        #region Fields

        /// <summary>
        /// Enum.GetNames returns names in value order, so the select lists all eight columns in
        /// declaration order, with GroupID at index 0; reordering enum members changes which cell
        /// each property reads.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Accessory]", string.Join(", ", Enum.GetNames(typeof(Column))));
        #endregion Fields

        #region Enums

        /// <summary>
        /// Each member's implicit value, 0 to 7, is both its position in the select and its index
        /// into Values.
        /// </summary>
        public enum Column
        {
            GroupID,
            ParentOrderCodeId,
            ParentOrderCodeSeries,
            OrderCodeID,
            GroupName,
            DependsOnGroup,
            SortOrder,
            InitialQuantity
        };

        #endregion Enums

        #region Constructors

        /// <summary>
        /// With no reader, Values has no elements, so this instance has no row behind its getters.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AccessoryLegacy()
        { }

        /// <summary>
        /// The reader must sit on a row returned by the select above, so that field i matches
        /// Column value i.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AccessoryLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        { }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Gets a value of 'GroupID' field.
        /// </summary>
        [DisplayName("GroupID")]
        public virtual int GroupID
        {
            // Throws NoNullAllowedException when the cell is NULL; an Int64 cell is narrowed to
            // int by GetValue.
            get { return GetNonNullableValue<int>((int)Column.GroupID); }
            // The setter discards the value; every read comes from the row captured at
            // construction, and the other properties here work the same way.
            set { }
        }

        /// <summary>
        /// Gets a value of 'ParentOrderCodeId' field.
        /// </summary>
        [DisplayName("ParentOrderCodeId")]
        public virtual int ParentOrderCodeId
        {
            get { return GetNonNullableValue<int>((int)Column.ParentOrderCodeId); }
            set { }
        }

        /// <summary>
        /// Gets a value of 'ParentOrderCodeSeries' field.
        /// </summary>
        [DisplayName("ParentOrderCodeSeries")]
        public virtual string ParentOrderCodeSeries
        {
            // A NULL cell throws here, while any other cell is returned as Convert.ToString text.
            get { return GetStringValue((int)Column.ParentOrderCodeSeries); }
            set { }
        }

        /// <summary>
        /// Gets a value of 'OrderCodeID' field.
        /// </summary>
        [DisplayName("OrderCodeID")]
        public virtual int OrderCodeID
        {
            get { return GetNonNullableValue<int>((int)Column.OrderCodeID); }
            set { }
        }

        /// <summary>
        /// Gets a value of 'GroupName' field.
        /// </summary>
        [DisplayName("GroupName")]
        public virtual string GroupName
        {
            get { return GetStringValue((int)Column.GroupName); }
            set { }
        }

        /// <summary>
        /// Gets a value of 'DependsOnGroup' field.
        /// </summary>
        [DisplayName("DependsOnGroup")]
        public virtual int? DependsOnGroup
        {
            // This is the only nullable integer here, so a NULL cell gives null instead of an
            // exception.
            get { return GetNullableValue<int>((int)Column.DependsOnGroup); }
            set { }
        }

        /// <summary>
        /// Gets a value of 'SortOrder' field.
        /// </summary>
        [DisplayName("SortOrder")]
        public virtual int SortOrder
        {
            get { return GetNonNullableValue<int>((int)Column.SortOrder); }
            set { }
        }

        #endregion Properties

        #region Static

        internal static DataCollection<AccessoryLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<AccessoryLegacy>(sql, cn);
        }

        internal static DataCollection<AccessoryLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly after "[dbo].[Accessory]", so it has to
            // supply its own leading space and keyword.
            return new DataCollection<AccessoryLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static AccessoryLegacy GetByKey(int groupID, DbConnection cn)
        {
            // Wraps a single equality on GroupID in an AndCondition so the same GetList overload
            // can be reused.
            List<IWhereCondition> conditions = new List<IWhereCondition>
            {
                new EqualCondition(Column.GroupID, groupID)
            };

            // Takes the first row the filtered select returns for this GroupID.
            return GetList(new AndCondition(conditions.ToArray()), cn).First();
        }

        #endregion Static

    }
}
