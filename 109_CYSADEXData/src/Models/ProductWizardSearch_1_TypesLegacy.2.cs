/*
 * Maps rows of the [ProductWizardSearch_1_Types] view or table to read-only objects and loads
 * them. The select list is built from the Column enum. Each property reads the loaded row at a
 * hard-coded ordinal, so the enum order, the select list and those ordinals must stay aligned.
 * GetList runs the query as is or with a condition appended. GetByKey narrows it to one Id and
 * returns the first row.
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
    /// One instance stands for one row; the IDataReader constructor passes the reader to the base
    /// class, and the getters read that row's values by ordinal through base helpers.
    /// </summary>
    public class ProductWizardSearch_1_TypesLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_1_TypesLegacy()
            :base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_1_TypesLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            // Ordinal 0 works only because Id is the first name in Column; these literal ordinals
            // do not move if the enum is reordered.
            get { return GetNonNullableValue<Int32>(0); }
            set { }
        }

        [DisplayName("Type")]
        public virtual String Type
        {
            get { return GetStringValue(1); }
            set { }
        }

        [DisplayName("Oc_p01_o00")]
        public virtual String Oc_p01_o00
        {
            get { return GetNullOrStringValue(2); }
            set { }
        }

        [DisplayName("Oc_p01_o01")]
        public virtual String Oc_p01_o01
        {
            get { return GetNullOrStringValue(3); }
            set { }
        }

        [DisplayName("Oc_p02_o01")]
        public virtual String Oc_p02_o01
        {
            get { return GetNullOrStringValue(4); }
            set { }
        }

        [DisplayName("Oc_p02_o02")]
        public virtual String Oc_p02_o02
        {
            get { return GetNullOrStringValue(5); }
            set { }
        }

        [DisplayName("Oc_p02_o03")]
        public virtual String Oc_p02_o03
        {
            get { return GetNullOrStringValue(6); }
            set { }
        }

        [DisplayName("Oc_p04_o01")]
        public virtual String Oc_p04_o01
        {
            get { return GetStringValue(7); }
            set { }
        }

        [DisplayName("Vmin")]
        public virtual Double Vmin
        {
            // Vmin is the ninth name in Column (Id=0, Type=1, the six option columns 2 to 7), so
            // it sits at ordinal 8, and Vmax follows at 9.
            get { return GetNonNullableValue<Double>(8); }
            set { }
        }

        [DisplayName("Vmax")]
        public virtual Double Vmax
        {
            get { return GetNonNullableValue<Double>(9); }
            set { }
        }

        [DisplayName("Silencer_category")]
        public virtual String Silencer_category
        {
            get { return GetNullOrStringValue(10); }
            set { }
        }

        [DisplayName("Silencer_group_id")]
        public virtual Guid Silencer_group_id
        {
            get { return GetNonNullableValue<Guid>(11); }
            set { }
        }

        [DisplayName("Silencer_id")]
        public virtual Guid Silencer_id
        {
            get { return GetNonNullableValue<Guid>(12); }
            set { }
        }

        [DisplayName("Silencer_serie_id")]
        public virtual Int32 Silencer_serie_id
        {
            get { return GetNonNullableValue<Int32>(13); }
            set { }
        }

        /// <summary>
        /// Built once for the type: Enum.GetNames yields the names in value order, which is
        /// declaration order here, giving "select Id, Type, ..., Silencer_serie_id from
        /// [ProductWizardSearch_1_Types]" with the names unbracketed.
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_1_Types]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<ProductWizardSearch_1_TypesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_1_TypesLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_1_TypesLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended right after the closing bracket of the table name
            // with nothing added between them, so any space or keyword the clause needs must come
            // from ToQuery; a null condition throws at the ToQuery call.
            return new DataCollection<ProductWizardSearch_1_TypesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_1_TypesLegacy GetByKey(int id, DbConnection cn)
        {
            // A single Id equality is wrapped in an AND list and passed to GetList. If no row
            // matches, First throws. If several match, the query has no ORDER BY, so which one
            // comes first is not fixed.
            return GetList(new CYSADEX.Data.DataConditions.Implementations.AndCondition(new List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
            {
                new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Id, id),
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// Each name must equal a column of the table, because the names go into the query text
        /// verbatim and their order fixes the ordinals the getters read.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Oc_p01_o00,
            Oc_p01_o01,
            Oc_p02_o01,
            Oc_p02_o02,
            Oc_p02_o03,
            Oc_p04_o01,
            Vmin,
            Vmax,
            Silencer_category,
            Silencer_group_id,
            Silencer_id,
            Silencer_serie_id,
        }
    }
}
