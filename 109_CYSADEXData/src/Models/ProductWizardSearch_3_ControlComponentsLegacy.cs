/*
 * Maps rows of the ProductWizardSearch_3_ControlComponents table to read-only objects. Each
 * property reads one column of the loaded row from the DataCollectionItem base, passing that
 * column's Column enum value as the index. The static sql string selects every Column name in
 * enum-value order, so a column's position in the query matches the number its getter passes.
 * GetList hands that query, optionally followed by a where clause, to a DataCollection together
 * with the caller's connection. GetByKey builds an Id equality condition and returns the first
 * item of that list. Every setter is empty, so values change only by loading another row.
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
    /// <summary>
    /// One row of the table. The class declares no instance fields, so all row data lives in the
    /// DataCollectionItem base. Nothing here writes back to the database.
    /// </summary>
    public class ProductWizardSearch_3_ControlComponentsLegacy : DataCollectionItem
    {
        /// <summary>
        /// Hidden from editor completion by EditorBrowsable(Never). It declares nothing of its own,
        /// so all setup is in the base constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_3_ControlComponentsLegacy()
            : base()
        {
        }

        /// <summary>
        /// Passes the reader to the base constructor. The getters below identify columns only by
        /// the numbers in Column, and those numbers match the column order that sql produces.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_3_ControlComponentsLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        #region public columns

        /// <summary>
        /// The values 0 to 51 serve as the indexes passed to the base getters. Through
        /// Enum.GetNames, which lists names by value, they also form the select list of sql. A new
        /// column needs the next number, 52, and its own property. Reusing or skipping a number
        /// breaks the match between query position and index, and renaming a member renames the
        /// column the query asks for.
        /// </summary>
        public enum Column
        {
            Id = 0,
            Oc_p04_o01 = 1,
            Oc_p05_o01 = 2,
            Oc_p05_o02 = 3,
            Oc_p07_o01 = 4,
            Oc_p10_o01 = 5,
            Oc_p10_o02 = 6,
            Oc_p10_o03 = 7,
            Oc_p12_o00 = 8,
            Oc_p12_o01 = 9,
            Oc_p12_o02 = 10,
            Oc_p12_o03 = 11,
            Oc_p12_o04 = 12,
            Oc_p12_o05 = 13,
            Oc_p13_o01 = 14,
            Oc_p13_o02 = 15,
            Oc_p13_o03 = 16,
            Oc_p13_o04 = 17,
            Oc_p14_o01 = 18,
            Oc_p15_o01 = 19,
            Oc_p15_o02 = 20,
            Actuator = 21,
            Analogue = 22,
            Digital = 23,
            Medium = 24,
            Variant_configurable = 25,
            qvRangeGroup = 26,
            Transducer = 27,
            Characteristic = 28,
            EM_supply = 29,
            EM_comm = 30,
            EM_zero = 31,
            Attachment_image = 32,
            Oc_text = 33,
            /// <summary>
            /// Example of the index rule: Counter has value 34, so it is the 35th name in the
            /// select list and its getter reads index 34.
            /// </summary>
            Counter = 34,
            Action = 35,
            AirChk = 36,
            CaseChk = 37,
            DpMinChk = 38,
            RoomChk = 39,
            OutleVMin = 40,
            OutleVMax = 41,
            AirLw = 42,
            AirLp = 43,
            CaseLw = 44,
            CaseLp = 45,
            Dp_st_min = 46,
            AirSpeed = 47,
            ClosingDamper = 48,
            IsSetByUser = 49,
            UserInputValue = 50,
            Type = 51
        }

        [DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                // Read as a non-nullable int. Id is the only column GetByKey filters on.
                return GetNonNullableValue<int>((int)Column.Id);
            }
            // The empty setter discards every assignment, so the property always reflects the row
            // the item was loaded from.
            set { }
        }

        [DisplayName("Oc_p04_o01")]
        public virtual string Oc_p04_o01
        {
            get
            {
                // This is the only text column in this class read through GetStringValue. The rest
                // use GetNullOrStringValue, so this column's handling of a database null follows a
                // different base method.
                return base.GetStringValue((int)Column.Oc_p04_o01);
            }
            set { }
        }

        [DisplayName("Oc_p05_o01")]
        public virtual string Oc_p05_o01
        {
            get
            {
                // Every text property from here through Oc_text uses GetNullOrStringValue. They
                // differ only in the Column value they pass.
                return base.GetNullOrStringValue((int)Column.Oc_p05_o01);
            }
            set { }
        }

        [DisplayName("Oc_p05_o02")]
        public virtual string Oc_p05_o02
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p05_o02);
            }
            set { }
        }

        [DisplayName("Oc_p07_o01")]
        public virtual string Oc_p07_o01
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p07_o01);
            }
            set { }
        }

        [DisplayName("Oc_p10_o01")]
        public virtual string Oc_p10_o01
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p10_o01);
            }
            set { }
        }

        [DisplayName("Oc_p10_o02")]
        public virtual string Oc_p10_o02
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p10_o02);
            }
            set { }
        }

        [DisplayName("Oc_p10_o03")]
        public virtual string Oc_p10_o03
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p10_o03);
            }
            set { }
        }

        [DisplayName("Oc_p12_o00")]
        public virtual string Oc_p12_o00
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p12_o00);
            }
            set { }
        }

        [DisplayName("Oc_p12_o01")]
        public virtual string Oc_p12_o01
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p12_o01);
            }
            set { }
        }

        [DisplayName("Oc_p12_o02")]
        public virtual string Oc_p12_o02
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p12_o02);
            }
            set { }
        }

        [DisplayName("Oc_p12_o03")]
        public virtual string Oc_p12_o03
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p12_o03);
            }
            set { }
        }

        [DisplayName("Oc_p12_o04")]
        public virtual string Oc_p12_o04
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p12_o04);
            }
            set { }
        }

        [DisplayName("Oc_p12_o05")]
        public virtual string Oc_p12_o05
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p12_o05);
            }
            set { }
        }

        [DisplayName("Oc_p13_o01")]
        public virtual string Oc_p13_o01
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p13_o01);
            }
            set { }
        }

        [DisplayName("Oc_p13_o02")]
        public virtual string Oc_p13_o02
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p13_o02);
            }
            set { }
        }

        [DisplayName("Oc_p13_o03")]
        public virtual string Oc_p13_o03
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p13_o03);
            }
            set { }
        }

        [DisplayName("Oc_p13_o04")]
        public virtual string Oc_p13_o04
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p13_o04);
            }
            set { }
        }

        [DisplayName("Oc_p14_o01")]
        public virtual string Oc_p14_o01
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p14_o01);
            }
            set { }
        }

        [DisplayName("Oc_p15_o01")]
        public virtual string Oc_p15_o01
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p15_o01);
            }
            set { }
        }

        [DisplayName("Oc_p15_o02")]
        public virtual string Oc_p15_o02
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Oc_p15_o02);
            }
            set { }
        }

        [DisplayName("Actuator")]
        public virtual string Actuator
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Actuator);
            }
            set { }
        }

        [DisplayName("Analogue")]
        public virtual string Analogue
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Analogue);
            }
            set { }
        }

        [DisplayName("Digital")]
        public virtual string Digital
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Digital);
            }
            set { }
        }

        [DisplayName("Medium")]
        public virtual string Medium
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Medium);
            }
            set { }
        }

        [DisplayName("Variant_configurable")]
        public virtual string Variant_configurable
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Variant_configurable);
            }
            set { }
        }

        [DisplayName("qvRangeGroup")]
        public virtual string qvRangeGroup
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.qvRangeGroup);
            }
            set { }
        }

        [DisplayName("Transducer")]
        public virtual string Transducer
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Transducer);
            }
            set { }
        }

        [DisplayName("Characteristic")]
        public virtual string Characteristic
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Characteristic);
            }
            set { }
        }

        [DisplayName("EM_supply")]
        public virtual string EM_supply
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.EM_supply);
            }
            set { }
        }

        [DisplayName("EM_comm")]
        public virtual string EM_comm
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.EM_comm);
            }
            set { }
        }

        [DisplayName("EM_zero")]
        public virtual string EM_zero
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.EM_zero);
            }
            set { }
        }

        [DisplayName("Attachment_image")]
        public virtual string Attachment_image
        {
            get
            {
                return base.GetNullOrStringValue((int)Column.Attachment_image);
            }
            set { }
        }

        [DisplayName("Oc_text")]
        public virtual string Oc_text
        {
            get
            {
                // This is the last property in the columns region. The columns from Counter on
                // have their properties further down, after the sql field, but they are still in
                // the enum and therefore in the select list.
                return base.GetNullOrStringValue((int)Column.Oc_text);
            }
            set { }
        }

        #endregion

        #region static methods
        /// <summary>
        /// Built once, when the type is first used. The result is "select Id, Oc_p04_o01, ...,
        /// Oc_text, Counter, ..., Type from [ProductWizardSearch_3_ControlComponents]". The table name has no schema,
        /// so it resolves against the connection's default schema.
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_3_ControlComponents]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Same index rule as above. Where a property is declared in the class has no effect on the
        /// query, which is built from the enum alone.
        /// </summary>
        [DisplayName("Counter")]
        public virtual int Counter { get { return GetNonNullableValue<int>((int)Column.Counter); } set {} }

        [DisplayName("Action")]
        public virtual string Action { get { return GetNullOrStringValue((int)Column.Action); } set {} }

        [DisplayName("AirChk")]
        public virtual string AirChk { get { return GetNullOrStringValue((int)Column.AirChk); } set {} }

        [DisplayName("CaseChk")]
        public virtual string CaseChk { get { return GetNullOrStringValue((int)Column.CaseChk); } set {} }

        [DisplayName("DpMinChk")]
        public virtual string DpMinChk { get { return GetNullOrStringValue((int)Column.DpMinChk); } set {} }

        [DisplayName("RoomChk")]
        public virtual string RoomChk { get { return GetNullOrStringValue((int)Column.RoomChk); } set {} }

        [DisplayName("OutleVMin")]
        public virtual string OutleVMin { get { return GetNullOrStringValue((int)Column.OutleVMin); } set {} }

        [DisplayName("OutleVMax")]
        public virtual string OutleVMax { get { return GetNullOrStringValue((int)Column.OutleVMax); } set {} }

        /// <summary>
        /// AirLw, AirLp, CaseLw, CaseLp and Dp_st_min are read with
        /// GetNonNullableValue&lt;double&gt;. The ...Chk and OutleV columns before them are text
        /// read with GetNullOrStringValue.
        /// </summary>
        [DisplayName("AirLw")]
        public virtual double AirLw { get { return GetNonNullableValue<double>((int)Column.AirLw); } set {} }

        [DisplayName("AirLp")]
        public virtual double AirLp { get { return GetNonNullableValue<double>((int)Column.AirLp); } set {} }

        [DisplayName("CaseLw")]
        public virtual double CaseLw { get { return GetNonNullableValue<double>((int)Column.CaseLw); } set {} }

        [DisplayName("CaseLp")]
        public virtual double CaseLp { get { return GetNonNullableValue<double>((int)Column.CaseLp); } set {} }

        [DisplayName("Dp_st_min")]
        public virtual double Dp_st_min { get { return GetNonNullableValue<double>((int)Column.Dp_st_min); } set {} }

        [DisplayName("AirSpeed")]
        public virtual string AirSpeed { get { return GetNullOrStringValue((int)Column.AirSpeed); } set {} }

        [DisplayName("ClosingDamper")]
        public virtual string ClosingDamper { get { return GetNullOrStringValue((int)Column.ClosingDamper); } set {} }

        /// <summary>
        /// Read as a non-nullable bool. UserInputValue next to it is text read through
        /// GetNullOrStringValue.
        /// </summary>
        [DisplayName("IsSetByUser")]
        public virtual bool IsSetByUser { get { return GetNonNullableValue<bool>((int)Column.IsSetByUser); } set {} }

        [DisplayName("UserInputValue")]
        public virtual string UserInputValue { get { return GetNullOrStringValue((int)Column.UserInputValue); } set {} }

        /// <summary>
        /// Type has the highest value, 51, and is therefore the last name in the select list. A
        /// column added after it takes 52.
        /// </summary>
        [DisplayName("Type")]
        public virtual string Type { get { return GetNullOrStringValue((int)Column.Type); } set {} }

        /// <summary>
        /// Unfiltered query with no ORDER BY, so items come in whatever order the database returns.
        /// When and how the query runs is left to the DataCollection constructor.
        /// </summary>
        internal static DataCollection<ProductWizardSearch_3_ControlComponentsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_3_ControlComponentsLegacy>(sql, cn);
        }

        /// <summary>
        /// The text from ToQuery is appended directly after the closing bracket of the table name,
        /// so it must carry its own WHERE keyword. A null condition throws NullReferenceException
        /// at the ToQuery call.
        /// </summary>
        internal static DataCollection<ProductWizardSearch_3_ControlComponentsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_3_ControlComponentsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id, DbConnection cn)
        {
            // Wraps the single Id equality in an AndCondition, building the array through a List.
            // If no row has this Id, the LINQ First call throws InvalidOperationException. If
            // several rows share it, the one the database yields first is returned.
            return GetList(new AndCondition(new List<IWhereCondition>() { new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
        }
        #endregion

    }

}
