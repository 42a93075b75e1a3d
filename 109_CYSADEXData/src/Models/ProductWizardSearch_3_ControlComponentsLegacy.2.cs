/*
 * Reads rows of [ProductWizardSearch_3_ControlComponents] into read-only objects. The static
 * select list comes from the Column enum's 34 names, and each property reads its column by a
 * literal ordinal from 0 to 33. Changing the enum therefore means renumbering the getters by hand.
 * GetList adds an optional condition to that query, and GetByKey uses it to fetch a single row by
 * Id.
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
    /// One instance per row; the IDataReader constructor gives the base class the row, and all
    /// properties read from it.
    /// </summary>
    public class ProductWizardSearch_3_ControlComponentsLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_3_ControlComponentsLegacy()
            :base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_3_ControlComponentsLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            // Id is the only integer column here and comes first in Column, hence ordinal 0.
            get { return GetNonNullableValue<Int32>(0); }
            set { }
        }

        [DisplayName("Oc_p04_o01")]
        public virtual String Oc_p04_o01
        {
            // Unlike the other tables, Oc_p04_o01 comes right after Id here, so it sits at ordinal
            // 1. It is read with GetStringValue while the other string columns use
            // GetNullOrStringValue.
            get { return GetStringValue(1); }
            set { }
        }

        [DisplayName("Oc_p05_o01")]
        public virtual String Oc_p05_o01
        {
            get { return GetNullOrStringValue(2); }
            set { }
        }

        [DisplayName("Oc_p05_o02")]
        public virtual String Oc_p05_o02
        {
            get { return GetNullOrStringValue(3); }
            set { }
        }

        [DisplayName("Oc_p07_o01")]
        public virtual String Oc_p07_o01
        {
            get { return GetNullOrStringValue(4); }
            set { }
        }

        [DisplayName("Oc_p10_o01")]
        public virtual String Oc_p10_o01
        {
            get { return GetNullOrStringValue(5); }
            set { }
        }

        [DisplayName("Oc_p10_o02")]
        public virtual String Oc_p10_o02
        {
            get { return GetNullOrStringValue(6); }
            set { }
        }

        [DisplayName("Oc_p10_o03")]
        public virtual String Oc_p10_o03
        {
            get { return GetNullOrStringValue(7); }
            set { }
        }

        [DisplayName("Oc_p12_o00")]
        public virtual String Oc_p12_o00
        {
            // Oc_p12_o00 is the ninth enum name (Id, Oc_p04_o01, two p05, one p07, three p10
            // before it), giving ordinal 8.
            get { return GetNullOrStringValue(8); }
            set { }
        }

        [DisplayName("Oc_p12_o01")]
        public virtual String Oc_p12_o01
        {
            get { return GetNullOrStringValue(9); }
            set { }
        }

        [DisplayName("Oc_p12_o02")]
        public virtual String Oc_p12_o02
        {
            get { return GetNullOrStringValue(10); }
            set { }
        }

        [DisplayName("Oc_p12_o03")]
        public virtual String Oc_p12_o03
        {
            get { return GetNullOrStringValue(11); }
            set { }
        }

        [DisplayName("Oc_p12_o04")]
        public virtual String Oc_p12_o04
        {
            get { return GetNullOrStringValue(12); }
            set { }
        }

        [DisplayName("Oc_p12_o05")]
        public virtual String Oc_p12_o05
        {
            get { return GetNullOrStringValue(13); }
            set { }
        }

        [DisplayName("Oc_p13_o01")]
        public virtual String Oc_p13_o01
        {
            get { return GetNullOrStringValue(14); }
            set { }
        }

        [DisplayName("Oc_p13_o02")]
        public virtual String Oc_p13_o02
        {
            get { return GetNullOrStringValue(15); }
            set { }
        }

        [DisplayName("Oc_p13_o03")]
        public virtual String Oc_p13_o03
        {
            get { return GetNullOrStringValue(16); }
            set { }
        }

        [DisplayName("Oc_p13_o04")]
        public virtual String Oc_p13_o04
        {
            get { return GetNullOrStringValue(17); }
            set { }
        }

        [DisplayName("Oc_p14_o01")]
        public virtual String Oc_p14_o01
        {
            get { return GetNullOrStringValue(18); }
            set { }
        }

        [DisplayName("Oc_p15_o01")]
        public virtual String Oc_p15_o01
        {
            get { return GetNullOrStringValue(19); }
            set { }
        }

        [DisplayName("Oc_p15_o02")]
        public virtual String Oc_p15_o02
        {
            get { return GetNullOrStringValue(20); }
            set { }
        }

        [DisplayName("Actuator")]
        public virtual String Actuator
        {
            // Actuator follows the twenty option columns and Id, so it is the twenty-second name
            // and reads ordinal 21.
            get { return GetNullOrStringValue(21); }
            set { }
        }

        [DisplayName("Analogue")]
        public virtual String Analogue
        {
            get { return GetNullOrStringValue(22); }
            set { }
        }

        [DisplayName("Digital")]
        public virtual String Digital
        {
            get { return GetNullOrStringValue(23); }
            set { }
        }

        [DisplayName("Medium")]
        public virtual String Medium
        {
            get { return GetNullOrStringValue(24); }
            set { }
        }

        [DisplayName("Variant_configurable")]
        public virtual String Variant_configurable
        {
            get { return GetNullOrStringValue(25); }
            set { }
        }

        [DisplayName("qvRangeGroup")]
        public virtual String qvRangeGroup
        {
            // The lowercase name is written into the SQL as is, so it has to match the column name
            // in the table.
            get { return GetNullOrStringValue(26); }
            set { }
        }

        [DisplayName("Transducer")]
        public virtual String Transducer
        {
            get { return GetNullOrStringValue(27); }
            set { }
        }

        [DisplayName("Characteristic")]
        public virtual String Characteristic
        {
            get { return GetNullOrStringValue(28); }
            set { }
        }

        [DisplayName("EM_supply")]
        public virtual String EM_supply
        {
            get { return GetNullOrStringValue(29); }
            set { }
        }

        [DisplayName("EM_comm")]
        public virtual String EM_comm
        {
            get { return GetNullOrStringValue(30); }
            set { }
        }

        [DisplayName("EM_zero")]
        public virtual String EM_zero
        {
            get { return GetNullOrStringValue(31); }
            set { }
        }

        [DisplayName("Attachment_image")]
        public virtual String Attachment_image
        {
            get { return GetNullOrStringValue(32); }
            set { }
        }

        [DisplayName("Oc_text")]
        public virtual String Oc_text
        {
            // Oc_text is the last of the 34 enum names, hence ordinal 33.
            get { return GetNullOrStringValue(33); }
            set { }
        }

        /// <summary>
        /// Built once from Enum.GetNames, which returns the names in value order, which is
        /// declaration order here. The names are joined with ", " and unbracketed, e.g. "select Id,
        /// Oc_p04_o01, ..., Oc_text from [ProductWizardSearch_3_ControlComponents]".
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_3_ControlComponents]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<ProductWizardSearch_3_ControlComponentsLegacy> GetList(DbConnection cn)
        {
            // Returns every row: the whole query text and the caller's connection are handed to
            // DataCollection unchanged.
            return new DataCollection<ProductWizardSearch_3_ControlComponentsLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_3_ControlComponentsLegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
        {
            // No space or keyword is inserted between the table name and ToQuery's output, so the
            // condition's text must carry them; passing null throws at the ToQuery call.
            return new DataCollection<ProductWizardSearch_3_ControlComponentsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id, DbConnection cn)
        {
            // Builds AND(Id = id) and takes the first row of the result. An Id with no row makes
            // First throw. Duplicate Ids are not detected, and the query has no ORDER BY.
            return GetList(new CYSADEX.Data.DataConditions.Implementations.AndCondition(new List<CYSADEX.Data.DataConditions.Interfaces.IWhereCondition>()
            {
                new CYSADEX.Data.DataConditions.Implementations.EqualCondition(Column.Id, id),
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// Declaration order is the contract: it fixes the select list order and therefore the
        /// ordinals 0 to 33 hard-coded in the getters above.
        /// </summary>
        public enum Column
        {
            Id,
            Oc_p04_o01,
            Oc_p05_o01,
            Oc_p05_o02,
            Oc_p07_o01,
            Oc_p10_o01,
            Oc_p10_o02,
            Oc_p10_o03,
            Oc_p12_o00,
            Oc_p12_o01,
            Oc_p12_o02,
            Oc_p12_o03,
            Oc_p12_o04,
            Oc_p12_o05,
            Oc_p13_o01,
            Oc_p13_o02,
            Oc_p13_o03,
            Oc_p13_o04,
            Oc_p14_o01,
            Oc_p15_o01,
            Oc_p15_o02,
            Actuator,
            Analogue,
            Digital,
            Medium,
            Variant_configurable,
            qvRangeGroup,
            Transducer,
            Characteristic,
            EM_supply,
            EM_comm,
            EM_zero,
            Attachment_image,
            Oc_text,
        }
    }
}
