/*
 * Maps rows of the ProductWizardSearch_2_UnitVariants view onto read-only objects. Its columns
 * cover options, construction, leakage, materials and several drive settings, almost all exposed
 * as strings. The Column enum is the single source for both the select list in sql and the ordinal
 * each getter passes to the base class. Adding a column therefore needs one enum member, with the
 * view's exact name, plus a matching property. GetList fetches all rows or filtered rows. GetByKey
 * filters on Id and returns the first row.
 */
using System;
using System.Data.Common;
using System.ComponentModel;
using System.Linq;
using System.Data;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Read-only row of the view named in sql, with 40 columns. Unlike the silencer views it has no
    /// Silencer_id or Silencer_serie_id, and SerieAlias is the last column.
    /// </summary>
    public class ProductWizardSearch_2_UnitVariantsLegacy : DataCollectionItem
    {
        /// <summary>
        /// Hidden from editor completion by the attribute; it passes nothing to the base class.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_2_UnitVariantsLegacy()
        {}

        /// <summary>
        /// Passes the reader to the base class. Its columns must come in the order of Column, since
        /// every getter reads by that enum's integer value.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_2_UnitVariantsLegacy(IDataReader rdr) : base(rdr)
        {}

        [DisplayName("Id")]
        public virtual int Id 
        {
            // Ordinal 0. Like every setter in this class, the empty one next to it discards
            // assigned values.
            get { return GetNonNullableValue<int>((int)Column.Id); }
            set {} 
        }

        [DisplayName("Type")]
        public virtual string Type 
        {
            // Type and Oc_p04_o01 use GetStringValue; every other text column here uses
            // GetNullOrStringValue.
            get { return GetStringValue((int)Column.Type); }
            set {} 
        }

        [DisplayName("Oc_p01_o00")]
        public virtual string Oc_p01_o00 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o00); }
            set {} 
        }

        [DisplayName("Oc_p01_o01")]
        public virtual string Oc_p01_o01 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o01); }
            set {} 
        }

        [DisplayName("Oc_p01_o02")]
        public virtual string Oc_p01_o02 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o02); }
            set {} 
        }

        [DisplayName("Oc_p01_o03")]
        public virtual string Oc_p01_o03 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o03); }
            set {} 
        }

        [DisplayName("Oc_p01_o04")]
        public virtual string Oc_p01_o04 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p01_o04); }
            set {} 
        }

        [DisplayName("Oc_p02_o01")]
        public virtual string Oc_p02_o01 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o01); }
            set {} 
        }

        [DisplayName("Oc_p02_o02")]
        public virtual string Oc_p02_o02 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o02); }
            set {} 
        }

        [DisplayName("Oc_p02_o03")]
        public virtual string Oc_p02_o03 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o03); }
            set {} 
        }

        [DisplayName("Oc_p03_o01")]
        public virtual string Oc_p03_o01 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p03_o01); }
            set {} 
        }

        [DisplayName("Oc_p04_o01")]
        public virtual string Oc_p04_o01 
        {
            // Oc_p04_o01 is member 11, the last of the option columns read before Construction at
            // 12.
            get { return GetStringValue((int)Column.Oc_p04_o01); }
            set {} 
        }

        [DisplayName("Construction")]
        public virtual string Construction 
        {
            get { return GetNullOrStringValue((int)Column.Construction); }
            set {} 
        }

        [DisplayName("Size")]
        public virtual string Size 
        {
            get { return GetNullOrStringValue((int)Column.Size); }
            set {} 
        }

        [DisplayName("VDI6022")]
        public virtual string VDI6022 
        {
            get { return GetNullOrStringValue((int)Column.VDI6022); }
            set {} 
        }

        [DisplayName("Upstream")]
        public virtual string Upstream 
        {
            get { return GetNullOrStringValue((int)Column.Upstream); }
            set {} 
        }

        [DisplayName("Case_leakage")]
        public virtual string Case_leakage 
        {
            get { return GetNullOrStringValue((int)Column.Case_leakage); }
            set {} 
        }

        [DisplayName("Damper_leakage")]
        public virtual string Damper_leakage 
        {
            get { return GetNullOrStringValue((int)Column.Damper_leakage); }
            set {} 
        }

        [DisplayName("Unit_image")]
        public virtual string Unit_image 
        {
            get { return GetNullOrStringValue((int)Column.Unit_image); }
            set {} 
        }

        [DisplayName("Material")]
        public virtual string Material 
        {
            get { return GetNullOrStringValue((int)Column.Material); }
            set {} 
        }

        [DisplayName("Connection")]
        public virtual string Connection 
        {
            get { return GetNullOrStringValue((int)Column.Connection); }
            set {} 
        }

        [DisplayName("Silencer_variant")]
        public virtual string Silencer_variant 
        {
            get { return GetNullOrStringValue((int)Column.Silencer_variant); }
            set {} 
        }

        [DisplayName("Oc_text")]
        public virtual string Oc_text 
        {
            get { return GetNullOrStringValue((int)Column.Oc_text); }
            set {} 
        }

        [DisplayName("SerieAlias")]
        public virtual string SerieAlias 
        {
            // SerieAlias is member 23, so it reads ordinal 23, with OcFilter and the remaining
            // columns after it.
            get { return GetNullOrStringValue((int)Column.SerieAlias); }
            set {} 
        }

        /// <summary>
        /// From here on, properties are written on one line but follow the same ordinal pattern as
        /// those above.
        /// </summary>
        [DisplayName("OcFilter")]
        public virtual string OcFilter { get { return GetNullOrStringValue((int)Column.OcFilter); } set {} }

        [DisplayName("VariantImg")]
        public virtual string VariantImg { get { return GetNullOrStringValue((int)Column.VariantImg); } set {} }

        [DisplayName("Configurable")]
        public virtual string Configurable { get { return GetNullOrStringValue((int)Column.Configurable); } set {} }

        [DisplayName("SubPos")]
        public virtual string SubPos { get { return GetNullOrStringValue((int)Column.SubPos); } set {} }

        [DisplayName("OcText1")]
        public virtual string OcText1 { get { return GetNullOrStringValue((int)Column.OcText1); } set {} }

        [DisplayName("OcText2")]
        public virtual string OcText2 { get { return GetNullOrStringValue((int)Column.OcText2); } set {} }

        /// <summary>
        /// Vli, Vre, Vin and Vribl, members 30 to 33, arrive as strings, so any numeric use needs
        /// parsing by the caller.
        /// </summary>
        [DisplayName("Vli")]
        public virtual string Vli { get { return GetNullOrStringValue((int)Column.Vli); } set {} }

        [DisplayName("Vre")]
        public virtual string Vre { get { return GetNullOrStringValue((int)Column.Vre); } set {} }

        [DisplayName("Vin")]
        public virtual string Vin { get { return GetNullOrStringValue((int)Column.Vin); } set {} }

        [DisplayName("Vribl")]
        public virtual string Vribl { get { return GetNullOrStringValue((int)Column.Vribl); } set {} }

        [DisplayName("Ac_speed")]
        public virtual string Ac_speed { get { return GetNullOrStringValue((int)Column.Ac_speed); } set {} }

        /// <summary>
        /// Ac_speed_overwrite is member 35, right after Ac_speed at 34.
        /// </summary>
        [DisplayName("Ac_speed_overwrite")]
        public virtual string Ac_speed_overwrite { get { return GetNullOrStringValue((int)Column.Ac_speed_overwrite); } set {} }

        [DisplayName("Voltage")]
        public virtual string Voltage { get { return GetNullOrStringValue((int)Column.Voltage); } set {} }

        [DisplayName("Spring_return")]
        public virtual string Spring_return { get { return GetNullOrStringValue((int)Column.Spring_return); } set {} }

        /// <summary>
        /// Oc2_p02_o01 is member 38 and Oc2_p04_o01 member 39, the final column of the select.
        /// </summary>
        [DisplayName("Oc2_p02_o01")]
        public virtual string Oc2_p02_o01 { get { return GetNullOrStringValue((int)Column.Oc2_p02_o01); } set {} }

        [DisplayName("Oc2_p04_o01")]
        public virtual string Oc2_p04_o01 { get { return GetNullOrStringValue((int)Column.Oc2_p04_o01); } set {} }

        /// <summary>
        /// Runs sql unchanged, returning every row of the view.
        /// </summary>
        internal static DataCollection<ProductWizardSearch_2_UnitVariantsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_2_UnitVariantsLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_2_UnitVariantsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's text is joined directly onto the bracketed table name with no
            // separator, so it must begin with its own space and keyword. A null condition throws
            // NullReferenceException before any query is built.
            return new DataCollection<ProductWizardSearch_2_UnitVariantsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_2_UnitVariantsLegacy GetByKey(int id, DbConnection cn)
        {
            // Builds an AndCondition around one Id equality and takes the first result. First
            // throws InvalidOperationException on an empty result, and any further rows with the
            // same Id are dropped.
            return GetList(new AndCondition(new EqualCondition(Column.Id, id)), cn).First();
        }

        /// <summary>
        /// Members are numbered 0 to 39 in declaration order. Enum.GetNames emits them in that
        /// order into sql, so the query's column positions and the getters' ordinals always agree.
        /// </summary>
        public enum Column {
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
            Silencer_variant,
            Oc_text,
            SerieAlias,
            OcFilter,
            VariantImg,
            Configurable,
            SubPos,
            OcText1,
            OcText2,
            Vli,
            Vre,
            Vin,
            Vribl,
            Ac_speed,
            Ac_speed_overwrite,
            Voltage,
            Spring_return,
            Oc2_p02_o01,
            /// <summary>
            /// A member added after this one would get value 40 and appear last in the select, so
            /// it lines up without renumbering the others.
            /// </summary>
            Oc2_p04_o01,
        }

        /// <summary>
        /// Built once when the type is initialised, e.g. "select Id, Type, Oc_p01_o00, ...,
        /// Oc_text, SerieAlias, OcFilter, ..., Oc2_p04_o01 from [ProductWizardSearch_2_UnitVariants]".
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_2_UnitVariants]", string.Join(", ", Enum.GetNames(typeof(Column))));

    }
}
