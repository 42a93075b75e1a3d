/*
 * Loads rows of [ProductWizardSelectionCriteria] as read-only objects with six columns. The Column
 * enum supplies the bracketed select list, and each property reads its column by a literal ordinal
 * from 0 to 5. GetList filters with an optional appended condition, and GetByKey returns the first
 * row for an Id.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Transactions;
using System.ComponentModel;
using CYSADEX.Data.Extensions;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// One instance per row; the reader constructor passes the row to the base class, and the
    /// getters read it by ordinal.
    /// </summary>
    public class ProductWizardSelectionCriteriaLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSelectionCriteriaLegacy()
            :base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSelectionCriteriaLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            // Id is the first enum name and therefore ordinal 0 in the bracketed select list.
            get { return GetNonNullableValue<Int32>(0); }
            set { }
        }

        [DisplayName("ProductSubsegment")]
        public virtual String ProductSubsegment
        {
            get { return GetStringValue(1); }
            set { }
        }

        [DisplayName("Part")]
        public virtual String Part
        {
            get { return GetNullOrStringValue(2); }
            set { }
        }

        [DisplayName("Option")]
        public virtual String Option
        {
            // Option is the fourth enum name and reads ordinal 3.
            get { return GetStringValue(3); }
            set { }
        }

        [DisplayName("OmitSignature")]
        public virtual String OmitSignature
        {
            get { return GetStringValue(4); }
            set { }
        }

        [DisplayName("SearchOrder")]
        public virtual Int32 SearchOrder
        {
            // SearchOrder is the last of the six names, giving ordinal 5; it is read as a non-null
            // Int32.
            get { return GetNonNullableValue<Int32>(5); }
            set { }
        }

        /// <summary>
        /// The select list is made from Column's names in declaration order. The enum names go into
        /// the query in brackets, so Option is read as a column.
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSelectionCriteria]", string.Join(", ", Enum.GetNames(typeof(Column)).Select(n => "[" + n + "]")));

        internal static DataCollection<ProductWizardSelectionCriteriaLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSelectionCriteriaLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSelectionCriteriaLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            // ToQuery's text follows the table name with nothing in between, so it must bring its
            // own separator and keyword; a null condition throws when ToQuery is called.
            return new DataCollection<ProductWizardSelectionCriteriaLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSelectionCriteriaLegacy GetByKey(int id, DbConnection cn)
        {
            // One Id equality in an AND list. First throws when no row matches, and the unordered
            // query decides which row is returned for a repeated Id.
            return GetList(new CYSADEX.Data.DataConditions.Implementations.AndCondition(new List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
            {
                new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Id, id),
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// The names become bracketed column names, and their order fixes the ordinals 0 to 5 used
        /// by the getters.
        /// </summary>
        public enum Column
        {
            Id,
            ProductSubsegment,
            Part,
            Option,
            OmitSignature,
            SearchOrder,
        }
    }
}
