/*
 * Loads rows of [ProductWizardSearch_SilencerVariants] as read-only objects. Unlike the sibling
 * models, each getter gets its ordinal by casting the matching Column member to int. The select
 * list, built from the same enum, therefore keeps the values and their ordinals aligned even if
 * names are added or reordered. GetList runs the query with or without a condition, and GetByKey
 * takes the first row with a given Id.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Transactions;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Each instance stands for one row passed to the base class by the reader constructor; the
    /// properties read that row by ordinal.
    /// </summary>
    public class ProductWizardSearch_SilencerVariantsLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_SilencerVariantsLegacy()
            :base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_SilencerVariantsLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            // Casting Column.Id to int gives 0, the enum value whose name is also first in the
            // select list, so the ordinal and query position always coincide.
            get { return GetNonNullableValue<Int32>((int)Column.Id); }
            set { }
        }

        [DisplayName("Type")]
        public virtual String Type
        {
            get { return GetStringValue((int)Column.Type); }
            set { }
        }

        [DisplayName("Oc_p01_o01")]
        public virtual String Oc_p01_o01
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o01); }
            set { }
        }

        [DisplayName("Oc_p01_o02")]
        public virtual String Oc_p01_o02
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o02); }
            set { }
        }

        [DisplayName("Oc_p01_o03")]
        public virtual String Oc_p01_o03
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o03); }
            set { }
        }

        [DisplayName("Oc_p02_o01")]
        public virtual String Oc_p02_o01
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o01); }
            set { }
        }

        [DisplayName("Oc_p02_o02")]
        public virtual String Oc_p02_o02
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o02); }
            set { }
        }

        [DisplayName("Oc_p02_o03")]
        public virtual String Oc_p02_o03
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o03); }
            set { }
        }

        [DisplayName("Oc_p02_o04")]
        public virtual String Oc_p02_o04
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o04); }
            set { }
        }

        [DisplayName("Oc_p03_o01")]
        public virtual String Oc_p03_o01
        {
            get { return GetNullOrStringValue((int)Column.Oc_p03_o01); }
            set { }
        }

        [DisplayName("Oc_p04_o01")]
        public virtual String Oc_p04_o01
        {
            // Here Oc_p04_o01 is read with GetNullOrStringValue, while Type and Silencer_category
            // use GetStringValue.
            get { return GetNullOrStringValue((int)Column.Oc_p04_o01); }
            set { }
        }

        [DisplayName("Silencer_category")]
        public virtual String Silencer_category
        {
            // Silencer_category has the value 11, following Id, Type and the nine option columns,
            // so the reader is asked for ordinal 11.
            get { return GetStringValue((int)Column.Silencer_category); }
            set { }
        }

        [DisplayName("Unit_image")]
        public virtual String Unit_image
        {
            get { return GetNullOrStringValue((int)Column.Unit_image); }
            set { }
        }

        [DisplayName("Oc_text")]
        public virtual String Oc_text
        {
            get { return GetNullOrStringValue((int)Column.Oc_text); }
            set { }
        }

        [DisplayName("Market")]
        public virtual String Market
        {
            get { return GetNullOrStringValue((int)Column.Market); }
            set { }
        }

        [DisplayName("Silencer_id")]
        public virtual Guid Silencer_id
        {
            // Silencer_id (value 15) is read as a Guid through GetNonNullableValue, so the
            // column's data must be readable as a Guid.
            get { return GetNonNullableValue<Guid>((int)Column.Silencer_id); }
            set { }
        }

        [DisplayName("Silencer_serie_id")]
        public virtual Int32 Silencer_serie_id
        {
            get { return GetNonNullableValue<Int32>((int)Column.Silencer_serie_id); }
            set { }
        }

        /// <summary>
        /// Generated once from the enum names in value order, which is the order used by the
        /// (int)Column casts, e.g. "select Id, Type, ..., Silencer_serie_id from
        /// [ProductWizardSearch_SilencerVariants]".
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_SilencerVariants]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<ProductWizardSearch_SilencerVariantsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_SilencerVariantsLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_SilencerVariantsLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's text is appended straight after the table name, so it must begin
            // with whatever space and keyword the clause needs; a null condition throws on
            // ToQuery.
            return new DataCollection<ProductWizardSearch_SilencerVariantsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_SilencerVariantsLegacy GetByKey(int id, DbConnection cn)
        {
            // An AND list holding one Id equality goes through GetList. First throws if the Id has
            // no row, and returns an arbitrary match if the Id is repeated, since nothing orders
            // the result.
            return GetList(new CYSADEX.Data.DataConditions.Implementations.AndCondition(new List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
            {
                new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Id, id),
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// The names are both the SQL column names and, through their implicit values 0 to 16, the
        /// ordinals the getters read; explicit values that skip numbers would break that match.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Oc_p01_o01,
            Oc_p01_o02,
            Oc_p01_o03,
            Oc_p02_o01,
            Oc_p02_o02,
            Oc_p02_o03,
            Oc_p02_o04,
            Oc_p03_o01,
            Oc_p04_o01,
            Silencer_category,
            Unit_image,
            Oc_text,
            Market,
            Silencer_id,
            Silencer_serie_id,
        }
    }
}
