// ReSharper disable VirtualMemberCallInConstructor

using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data;
using System.Linq.Expressions;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Utils;
using Enum = System.Enum;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Maps one row of the DecentralisedVentilationUnits_Performance_Data table onto read-only
    /// typed properties. The Column enum does two jobs: its names form the select list, and each
    /// property casts its member to an int ordinal to read the value from the DataCollectionItem
    /// base. Every setter discards what it is given, so values come only from the row the item was
    /// built from. The static GetList overloads pass the shared query text, with or without a
    /// condition, and a connection to DataCollection, which builds the items.
    /// </summary>
    public class DecentralisedVentilationUnits_Performance_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Member order is a contract: the names are joined in declaration order into the select
        /// list, so each member's ordinal is its column's position in the result. Reordering,
        /// inserting or removing a member moves both the query and every property that reads by
        /// that ordinal.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Variant,
            Operation,
            V_SUP,
            V_ODA,
            Q_t_c,
            Q_r_c,
            t_ODA_c,
            Phi_ODA,
            x_ODA,
            t_SUP_c,
            Condensate_c,
            V_w_c,
            t_w_s_c,
            t_w_r_c,
            dp_w_c,
            Q_t_h,
            Q_r_h,
            t_ODA_h,
            t_SUP_h,
            Condensate_h,
            V_w_h,
            t_w_s_h,
            t_w_r_h,
            dp_w_h,
            LwA,
            LpA,
            Pel
        }

        /// <summary>
        /// Built once by the static initializer from the enum names, for example "select Id, Type,
        /// Variant, Operation, ..." through Pel, so the column list follows Column without being
        /// retyped.
        /// </summary>
        private static string sql = $@"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [DecentralisedVentilationUnits_Performance_Data]";

        /// <summary>
        /// Does nothing itself and is hidden from editor completion, so code is pointed at the
        /// reader constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public DecentralisedVentilationUnits_Performance_DataLegacy()
        {
        }

        /// <summary>
        /// Hands the reader to the DataCollectionItem constructor; every getter below reads from
        /// the base by the ordinals in Column.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public DecentralisedVentilationUnits_Performance_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }

        /// <summary>
        /// The empty setter drops any assigned value, so the property always reports the row's Id.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id { get => GetNonNullableValue<int>((int)Column.Id); set { } }
        [DisplayName("Type")]
        public virtual string Type { get => GetStringValue((int)Column.Type); set { } }
        /// <summary>
        /// Variant goes through GetNullOrStringValue, while Type and Operation use GetStringValue,
        /// so this is the string column read with a different null rule.
        /// </summary>
        [DisplayName("Variant")]
        public virtual string Variant { get => GetNullOrStringValue((int)Column.Variant); set { } }
        [DisplayName("Operation")]
        public virtual string Operation { get => GetStringValue((int)Column.Operation); set { } }
        /// <summary>
        /// V_SUP uses GetNonNullableValue, like Id, while the other numeric columns use
        /// GetNullableValue.
        /// </summary>
        [DisplayName("V_SUP")]
        public virtual int V_SUP { get => GetNonNullableValue<int>((int)Column.V_SUP); set { } }
        [DisplayName("V_ODA")]
        public virtual Int32? V_ODA { get => GetNullableValue<int>((int)Column.V_ODA); set { } }
        [DisplayName("Q_t_c")]
        public virtual Int32? Q_t_c { get => GetNullableValue<int>((int)Column.Q_t_c); set { } }
        [DisplayName("Q_r_c")]
        public virtual Int32? Q_r_c { get => GetNullableValue<int>((int)Column.Q_r_c); set { } }
        /// <summary>
        /// The type argument, int or double, must match the column's stored type, because it picks
        /// the conversion each getter asks of the base.
        /// </summary>
        [DisplayName("t_ODA_c")]
        public virtual Double? t_ODA_c { get => GetNullableValue<double>((int)Column.t_ODA_c); set { } }
        [DisplayName("Phi_ODA")]
        public virtual Int32? Phi_ODA { get => GetNullableValue<int>((int)Column.Phi_ODA); set { } }
        [DisplayName("x_ODA")]
        public virtual Double? x_ODA { get => GetNullableValue<double>((int)Column.x_ODA); set { } }
        [DisplayName("t_SUP_c")]
        public virtual Double? t_SUP_c { get => GetNullableValue<double>((int)Column.t_SUP_c); set { } }
        [DisplayName("Condensate_c")]
        public virtual Double? Condensate_c { get => GetNullableValue<double>((int)Column.Condensate_c); set { } }
        [DisplayName("V_w_c")]
        public virtual Double? V_w_c { get => GetNullableValue<double>((int)Column.V_w_c); set { } }
        [DisplayName("t_w_s_c")]
        public virtual Double? t_w_s_c { get => GetNullableValue<double>((int)Column.t_w_s_c); set { } }
        [DisplayName("t_w_r_c")]
        public virtual Double? t_w_r_c { get => GetNullableValue<double>((int)Column.t_w_r_c); set { } }
        [DisplayName("dp_w_c")]
        public virtual Double? dp_w_c { get => GetNullableValue<double>((int)Column.dp_w_c); set { } }
        [DisplayName("Q_t_h")]
        public virtual Int32? Q_t_h { get => GetNullableValue<int>((int)Column.Q_t_h); set { } }
        [DisplayName("Q_r_h")]
        public virtual Int32? Q_r_h { get => GetNullableValue<int>((int)Column.Q_r_h); set { } }
        [DisplayName("t_ODA_h")]
        public virtual Double? t_ODA_h { get => GetNullableValue<double>((int)Column.t_ODA_h); set { } }
        [DisplayName("t_SUP_h")]
        public virtual Double? t_SUP_h { get => GetNullableValue<double>((int)Column.t_SUP_h); set { } }
        [DisplayName("Condensate_h")]
        public virtual Double? Condensate_h { get => GetNullableValue<double>((int)Column.Condensate_h); set { } }
        [DisplayName("V_w_h")]
        public virtual Double? V_w_h { get => GetNullableValue<double>((int)Column.V_w_h); set { } }
        [DisplayName("t_w_s_h")]
        public virtual Double? t_w_s_h { get => GetNullableValue<double>((int)Column.t_w_s_h); set { } }
        [DisplayName("t_w_r_h")]
        public virtual Double? t_w_r_h { get => GetNullableValue<double>((int)Column.t_w_r_h); set { } }
        [DisplayName("dp_w_h")]
        public virtual Double? dp_w_h { get => GetNullableValue<double>((int)Column.dp_w_h); set { } }
        [DisplayName("LwA")]
        public virtual Int32? LwA { get => GetNullableValue<int>((int)Column.LwA); set { } }
        [DisplayName("LpA")]
        public virtual Int32? LpA { get => GetNullableValue<int>((int)Column.LpA); set { } }
        [DisplayName("Pel")]
        public virtual Int32? Pel { get => GetNullableValue<int>((int)Column.Pel); set { } }

        /// <summary>
        /// Uses the bare query with no filter, so the collection covers the whole table.
        /// </summary>
        internal static DataCollection<DecentralisedVentilationUnits_Performance_DataLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<DecentralisedVentilationUnits_Performance_DataLegacy>(sql, cn);
        }

        internal static DataCollection<DecentralisedVentilationUnits_Performance_DataLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            // The condition's text is joined straight after the closing bracket of the table name,
            // so ToQuery must supply its own leading space and keyword. A null whereCondition
            // throws NullReferenceException before any query is built.
            return new DataCollection<DecentralisedVentilationUnits_Performance_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
    }
}
