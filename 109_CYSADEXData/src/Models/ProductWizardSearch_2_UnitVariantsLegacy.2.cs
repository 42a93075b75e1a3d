/*
 * Loads rows of [ProductWizardSearch_2_UnitVariants] as read-only objects, in the same pattern as
 * the other wizard-search models. The Column enum supplies the select list, and each property
 * reads a fixed ordinal of the loaded row. The literal ordinals 0 to 22 therefore depend on the
 * enum keeping its 23 names in the current order. GetList returns all rows or the rows matching an
 * appended condition, and GetByKey picks the first row with a given Id.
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
    /// Each instance stands for one row; the reader constructor hands the row to the base class,
    /// and every property reads from it rather than storing its own value.
    /// </summary>
    public class ProductWizardSearch_2_UnitVariantsLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_2_UnitVariantsLegacy()
            :base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_2_UnitVariantsLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            // Ordinal 0 matches Id as the first enum name; the property's type must fit what the
            // column holds for GetNonNullableValue<Int32>.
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

        [DisplayName("Oc_p01_o02")]
        public virtual String Oc_p01_o02
        {
            get { return GetNullOrStringValue(4); }
            set { }
        }

        [DisplayName("Oc_p01_o03")]
        public virtual String Oc_p01_o03
        {
            get { return GetNullOrStringValue(5); }
            set { }
        }

        [DisplayName("Oc_p01_o04")]
        public virtual String Oc_p01_o04
        {
            get { return GetNullOrStringValue(6); }
            set { }
        }

        [DisplayName("Oc_p02_o01")]
        public virtual String Oc_p02_o01
        {
            get { return GetNullOrStringValue(7); }
            set { }
        }

        [DisplayName("Oc_p02_o02")]
        public virtual String Oc_p02_o02
        {
            get { return GetNullOrStringValue(8); }
            set { }
        }

        [DisplayName("Oc_p02_o03")]
        public virtual String Oc_p02_o03
        {
            get { return GetNullOrStringValue(9); }
            set { }
        }

        [DisplayName("Oc_p03_o01")]
        public virtual String Oc_p03_o01
        {
            get { return GetNullOrStringValue(10); }
            set { }
        }

        [DisplayName("Oc_p04_o01")]
        public virtual String Oc_p04_o01
        {
            // Oc_p04_o01 at ordinal 11 uses GetStringValue, the same reader as Type, while the
            // other option columns go through GetNullOrStringValue.
            get { return GetStringValue(11); }
            set { }
        }

        [DisplayName("Construction")]
        public virtual String Construction
        {
            get { return GetNullOrStringValue(12); }
            set { }
        }

        [DisplayName("Size")]
        public virtual String Size
        {
            get { return GetNullOrStringValue(13); }
            set { }
        }

        [DisplayName("VDI6022")]
        public virtual String VDI6022
        {
            // VDI6022 is the fifteenth name in Column, so its ordinal is 14; adding a column
            // before it would shift this and every later literal.
            get { return GetNullOrStringValue(14); }
            set { }
        }

        [DisplayName("Upstream")]
        public virtual String Upstream
        {
            get { return GetNullOrStringValue(15); }
            set { }
        }

        [DisplayName("Case_leakage")]
        public virtual String Case_leakage
        {
            get { return GetNullOrStringValue(16); }
            set { }
        }

        [DisplayName("Damper_leakage")]
        public virtual String Damper_leakage
        {
            get { return GetNullOrStringValue(17); }
            set { }
        }

        [DisplayName("Unit_image")]
        public virtual String Unit_image
        {
            get { return GetNullOrStringValue(18); }
            set { }
        }

        [DisplayName("Material")]
        public virtual String Material
        {
            get { return GetNullOrStringValue(19); }
            set { }
        }

        [DisplayName("Connection")]
        public virtual String Connection
        {
            get { return GetNullOrStringValue(20); }
            set { }
        }

        [DisplayName("Oc_text")]
        public virtual String Oc_text
        {
            get { return GetNullOrStringValue(21); }
            set { }
        }

        [DisplayName("SerieAlias")]
        public virtual String SerieAlias
        {
            // SerieAlias is the last of 23 enum names, hence ordinal 22.
            get { return GetNullOrStringValue(22); }
            set { }
        }

        /// <summary>
        /// Generated once per type from the enum names in declaration order, unbracketed, e.g.
        /// "select Id, Type, Oc_p01_o00, ... SerieAlias from [ProductWizardSearch_2_UnitVariants]".
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_2_UnitVariants]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<ProductWizardSearch_2_UnitVariantsLegacy> GetList(DbConnection cn)
        {
            // Passes the unfiltered query text and the caller's connection to DataCollection; this
            // method neither opens nor closes the connection itself.
            return new DataCollection<ProductWizardSearch_2_UnitVariantsLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_2_UnitVariantsLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            // ToQuery's text is concatenated directly onto the table name, so the separator and
            // any keyword must be part of that text; a null condition throws when ToQuery is
            // called.
            return new DataCollection<ProductWizardSearch_2_UnitVariantsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_2_UnitVariantsLegacy GetByKey(int id, DbConnection cn)
        {
            // An AND of one equality on Column.Id, passed through GetList. First throws when no
            // row has this Id, and with duplicate Ids the unordered query decides which row comes
            // back.
            return GetList(new CYSADEX.Data.DataConditions.Implementations.AndCondition(new List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
            {
                new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Id, id),
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// The names double as SQL column names and as the source of the ordinals the getters use,
        /// so renaming or reordering one means changing the matching property too.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Oc_p01_o00,
            Oc_p01_o01,
            Oc_p01_o02,
            Oc_p01_o03,
            Oc_p01_o04,
            Oc_p02_o01,
            Oc_p02_o02,
            Oc_p02_o03,
            Oc_p03_o01,
            Oc_p04_o01,
            Construction,
            Size,
            VDI6022,
            Upstream,
            Case_leakage,
            Damper_leakage,
            Unit_image,
            Material,
            Connection,
            Oc_text,
            SerieAlias,
        }
    }
}
