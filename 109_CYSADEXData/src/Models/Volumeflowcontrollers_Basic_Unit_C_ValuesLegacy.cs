/*
 * Maps rows of the Volumeflowcontrollers_Basic_Unit_C_Values table to read-only objects. The
 * Column enum is the single source of the query's column list and of each property's ordinal, so
 * the SELECT text and the getters always agree on positions. GetList runs that SELECT, optionally
 * with a condition appended, and yields a DataCollection of rows built through the IDataReader
 * constructor. GetByKey narrows the list to one Serie, Size_D_or_B and Height combination and
 * returns the first match.
 */
using System;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
/// <summary>
/// One instance stands for one row. Each getter asks the base class for the value at the ordinal of
/// the matching Column member. Each setter is empty, so an assignment is accepted but changes
/// nothing.
/// </summary>
public class Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy : DataCollectionItem
{
    [EditorBrowsable(EditorBrowsableState.Never)] public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy() { }
    /// <summary>
    /// Used for rows read from a reader. The base constructor receives the reader positioned on the
    /// row, and the getters below index into that row by ordinal.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)] public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy(System.Data.IDataReader rdr) : base(rdr) { }
    /// <summary>
    /// Ordinal example: Column.ID_Basic_Unit is the first enum member, so it is 0 and reads the
    /// first name in the SELECT list. It is the only column read through GetNonNullableValue; every
    /// numeric column after it is nullable.
    /// </summary>
    [DisplayName("ID_Basic_Unit")] public virtual int ID_Basic_Unit { get => GetNonNullableValue<int>((int)Column.ID_Basic_Unit); set{} }
    [DisplayName("Serie")] public virtual string Serie { get => GetStringValue((int)Column.Serie); set{} }
    [DisplayName("Size_D_or_B")] public virtual string Size_D_or_B { get => GetStringValue((int)Column.Size_D_or_B); set{} }
    [DisplayName("Height")] public virtual string Height { get => GetStringValue((int)Column.Height); set{} }
    /// <summary>
    /// Vtechmin, vnom, DPwmax and Torque_min are read as int?, while the other numeric columns are
    /// read as double?. The type argument must suit the stored column type.
    /// </summary>
    [DisplayName("Vtechmin")] public virtual int? Vtechmin { get => GetNullableValue<int>((int)Column.Vtechmin); set{} }
    [DisplayName("vnom")] public virtual int? vnom { get => GetNullableValue<int>((int)Column.vnom); set{} }
    [DisplayName("Pa_at_Vnom")] public virtual double? Pa_at_Vnom { get => GetNullableValue<double>((int)Column.Pa_at_Vnom); set{} }
    [DisplayName("CWert_l_s")] public virtual double? CWert_l_s { get => GetNullableValue<double>((int)Column.CWert_l_s); set{} }
    [DisplayName("CWert_m3_h")] public virtual double? CWert_m3_h { get => GetNullableValue<double>((int)Column.CWert_m3_h); set{} }
    [DisplayName("Kc1")] public virtual double? Kc1 { get => GetNullableValue<double>((int)Column.Kc1); set{} }
    [DisplayName("Kc2")] public virtual double? Kc2 { get => GetNullableValue<double>((int)Column.Kc2); set{} }
    [DisplayName("Kc3")] public virtual double? Kc3 { get => GetNullableValue<double>((int)Column.Kc3); set{} }
    [DisplayName("Kc4")] public virtual double? Kc4 { get => GetNullableValue<double>((int)Column.Kc4); set{} }
    [DisplayName("Kc5")] public virtual double? Kc5 { get => GetNullableValue<double>((int)Column.Kc5); set{} }
    [DisplayName("Kc6")] public virtual double? Kc6 { get => GetNullableValue<double>((int)Column.Kc6); set{} }
    [DisplayName("Kc7")] public virtual double? Kc7 { get => GetNullableValue<double>((int)Column.Kc7); set{} }
    [DisplayName("Dpwmin")] public virtual double? Dpwmin { get => GetNullableValue<double>((int)Column.Dpwmin); set{} }
    [DisplayName("DPwmax")] public virtual int? DPwmax { get => GetNullableValue<int>((int)Column.DPwmax); set{} }
    [DisplayName("Kzeta1")] public virtual double? Kzeta1 { get => GetNullableValue<double>((int)Column.Kzeta1); set{} }
    [DisplayName("Kzeta2")] public virtual double? Kzeta2 { get => GetNullableValue<double>((int)Column.Kzeta2); set{} }
    [DisplayName("Zeta_open_DPst_min")] public virtual double? Zeta_open_DPst_min { get => GetNullableValue<double>((int)Column.Zeta_open_DPst_min); set{} }
    [DisplayName("Torque_min")] public virtual int? Torque_min { get => GetNullableValue<int>((int)Column.Torque_min); set{} }
    [DisplayName(" FactorMaster_slave")] public virtual double? FactorMaster_slave { get => GetNullableValue<double>((int)Column.FactorMaster_slave); set{} }
    /// <summary>
    /// The three leakage columns go through GetNullOrStringValue, whereas Serie, Size_D_or_B and
    /// Height use GetStringValue. Both helpers live in the base class, and the choice is fixed per
    /// column here.
    /// </summary>
    [DisplayName("Casing_air_leakage_EN1751")] public virtual string Casing_air_leakage_EN1751 { get => GetNullOrStringValue((int)Column.Casing_air_leakage_EN1751); set{} }
    [DisplayName("closed_blade_leakage_EN1751")] public virtual string closed_blade_leakage_EN1751 { get => GetNullOrStringValue((int)Column.closed_blade_leakage_EN1751); set{} }
    [DisplayName("casing_air_leakage_EN15727")] public virtual string casing_air_leakage_EN15727 { get => GetNullOrStringValue((int)Column.casing_air_leakage_EN15727); set{} }
    [DisplayName("Tolerance_K1")] public virtual double? Tolerance_K1 { get => GetNullableValue<double>((int)Column.Tolerance_K1); set{} }
    [DisplayName("Tolerance_K2")] public virtual double? Tolerance_K2 { get => GetNullableValue<double>((int)Column.Tolerance_K2); set{} }
    [DisplayName("K1dpstatmin")] public virtual double? K1dpstatmin { get => GetNullableValue<double>((int)Column.K1dpstatmin); set{} }
    [DisplayName("K2dpstatmin")] public virtual double? K2dpstatmin { get => GetNullableValue<double>((int)Column.K2dpstatmin); set{} }

    /// <summary>
    /// Runs the bare SELECT over the whole table with the caller's connection, with no filter.
    /// </summary>
    internal static DataCollection<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> GetList(DbConnection cn) => new DataCollection<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> (sql, cn);
    /// <summary>
    /// The text from whereCondition.ToQuery() is appended directly after the table name with no
    /// separator added. The condition's output alone decides the filter.
    /// </summary>
    internal static DataCollection<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn) => new DataCollection<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> (sql + whereCondition.ToQuery(), cn);
    /// <summary>
    /// Builds an AndCondition of three EqualConditions keyed by Column members. LINQ First returns
    /// the first row when several match and throws InvalidOperationException when none do.
    /// </summary>
    internal static Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetByKey(string serie, string size_D_or_B, string height, DbConnection cn) => GetList(
        new AndCondition(
             new DataConditions.Implementations.EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Serie, serie),
             new DataConditions.Implementations.EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Size_D_or_B, size_D_or_B),
             new DataConditions.Implementations.EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Height, height)
        )
        , cn).First();

    /// <summary>
    /// Built once from Enum.GetNames, which returns names in declaration order. Example: the text
    /// begins "select ID_Basic_Unit, Serie, Size_D_or_B, ..." and carries all 30 names.
    /// </summary>
    private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [Volumeflowcontrollers_Basic_Unit_C_Values]";

    /// <summary>
    /// The member order is the ordinal order: ID_Basic_Unit is 0 and K2dpstatmin is 29. Inserting,
    /// removing or reordering members shifts both the SELECT list and the getters together. Each
    /// name must still exist as a column in the table.
    /// </summary>
    public enum Column
    {
        ID_Basic_Unit,
        Serie,
        Size_D_or_B,
        Height,
        Vtechmin,
        vnom,
        Pa_at_Vnom,
        CWert_l_s,
        CWert_m3_h,
        Kc1,
        Kc2,
        Kc3,
        Kc4,
        Kc5,
        Kc6,
        Kc7,
        Dpwmin,
        DPwmax,
        Kzeta1,
        Kzeta2,
        Zeta_open_DPst_min,
        Torque_min,
        FactorMaster_slave,
        Casing_air_leakage_EN1751,
        closed_blade_leakage_EN1751,
        casing_air_leakage_EN15727,
        Tolerance_K1,
        Tolerance_K2,
        K1dpstatmin,
        K2dpstatmin

    }
}
}
