/*
 * Maps rows of the ProductWizardSelectionCriteria table in the same way: getters read columns by
 * their Column enum number, the select list is generated from the enum names, and the static
 * methods wrap a DataCollection. Unlike the other models here, each generated name is wrapped in
 * square brackets, so a column called Option is quoted in the query. All setters are empty, so
 * items are read-only.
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
    public class ProductWizardSelectionCriteriaLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSelectionCriteriaLegacy()
            : base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSelectionCriteriaLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        #region public columns

        /// <summary>
        /// Six columns, numbered 0 to 5. The bracketed select list follows this order, so index 3
        /// is [Option].
        /// </summary>
        public enum Column
        {
            Id = 0,
            ProductSubsegment = 1,
            Part = 2,
            Option = 3,
            OmitSignature = 4,
            SearchOrder = 5
        }

        [DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Id);
            }
            set { }
        }

        [DisplayName("ProductSubsegment")]
        public virtual string ProductSubsegment
        {
            get
            {
                // ProductSubsegment, Option and OmitSignature are read through GetStringValue,
                // while Part uses GetNullOrStringValue.
                return base.GetStringValue((int)Column.ProductSubsegment);
            }
            set { }
        }

        [DisplayName("Part")]
        public virtual string Part
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Part);
            }
            set { }
        }

        [DisplayName("Option")]
        public virtual string Option
        {
            get
            {
                return base.GetStringValue((int)Column.Option);
            }
            set { }
        }

        [DisplayName("OmitSignature")]
        public virtual string OmitSignature
        {
            get
            {
                return base.GetStringValue((int)Column.OmitSignature);
            }
            set { }
        }

        [DisplayName("SearchOrder")]
        public virtual int SearchOrder
        {
            get
            {
                // SearchOrder is only exposed here. The base query has no ORDER BY on it.
                return GetNonNullableValue<int>((int)Column.SearchOrder);
            }
            set { }
        }

        #endregion

        #region static methods
        /// <summary>
        /// Yields "select [Id], [ProductSubsegment], [Part], [Option], [OmitSignature], [SearchOrder] from
        /// [ProductWizardSelectionCriteria]", with no schema prefix.
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSelectionCriteria]", string.Join(", ", Enum.GetNames(typeof(Column)).Select(n => "[" + n + "]")));

        internal static DataCollection<ProductWizardSelectionCriteriaLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSelectionCriteriaLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSelectionCriteriaLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The ToQuery text follows the bracketed table name directly, so it must start its own
            // WHERE clause. A null condition throws at the ToQuery call.
            return new DataCollection<ProductWizardSelectionCriteriaLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSelectionCriteriaLegacy GetByKey(int id, DbConnection cn)
        {
            // Filters on Id alone. The LINQ First call throws InvalidOperationException when no
            // row matches.
            return GetList(new AndCondition(new List<IWhereCondition>() { new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
        }
        #endregion

    }

}
