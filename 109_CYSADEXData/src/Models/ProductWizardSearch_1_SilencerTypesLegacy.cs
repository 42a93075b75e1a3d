/*
 * Maps rows of the ProductWizardSearch_1_SilencerTypes view onto read-only objects. The Column
 * enum drives both sides. Its names, in declaration order, form the select list in sql. Its
 * integer values are the ordinals each getter passes to the base class's typed readers. GetList
 * runs that select with or without a condition's text appended, and GetByKey narrows it to one Id.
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
    /// Every getter reads by ordinal, so a property is only right while its Column member sits at
    /// the same position as that name in the select list built from the enum.
    /// </summary>
    public class ProductWizardSearch_1_SilencerTypesLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_1_SilencerTypesLegacy()
        {}

        /// <summary>
        /// Passes the reader to the base class. The getters' ordinals follow the column order of
        /// sql, so the reader must come from that select or one with the same column order.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_1_SilencerTypesLegacy(IDataReader rdr) : base(rdr)
        {}

        [DisplayName("Id")]
        public virtual int Id 
        {
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // The empty setter drops any assigned value, as does every setter in this class, so
            // assignments never change what the getter returns.
            set {} 
        }

        [DisplayName("Type")]
        public virtual string Type 
        {
            // Type and Silencer_category are read with GetStringValue; every other text column
            // here goes through GetNullOrStringValue.
            get { return GetStringValue((int)Column.Type); }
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

        [DisplayName("Oc_p02_o04")]
        public virtual string Oc_p02_o04 
        {
            get { return GetNullOrStringValue((int)Column.Oc_p02_o04); }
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
            get { return GetNullOrStringValue((int)Column.Oc_p04_o01); }
            set {} 
        }

        [DisplayName("Silencer_category")]
        public virtual string Silencer_category 
        {
            get { return GetStringValue((int)Column.Silencer_category); }
            set {} 
        }

        [DisplayName("Unit_image")]
        public virtual string Unit_image 
        {
            get { return GetNullOrStringValue((int)Column.Unit_image); }
            set {} 
        }

        [DisplayName("Oc_text")]
        public virtual string Oc_text 
        {
            get { return GetNullOrStringValue((int)Column.Oc_text); }
            set {} 
        }

        [DisplayName("Market")]
        public virtual string Market 
        {
            get { return GetNullOrStringValue((int)Column.Market); }
            set {} 
        }

        [DisplayName("Silencer_id")]
        public virtual System.Guid Silencer_id 
        {
            // Silencer_id is member 15 of Column, so this reads ordinal 15 of the row.
            get { return GetNonNullableValue<System.Guid>((int)Column.Silencer_id); }
            set {} 
        }

        [DisplayName("Silencer_serie_id")]
        public virtual int Silencer_serie_id 
        {
            get { return GetNonNullableValue<int>((int)Column.Silencer_serie_id); }
            set {} 
        }

        /// <summary>
        /// SilencerGroupId is member 17 and SilencerType member 18, the last two names in the
        /// select list.
        /// </summary>
        [DisplayName("SilencerGroupId")]
        public virtual System.Guid SilencerGroupId { get { return GetNonNullableValue<System.Guid>((int)Column.SilencerGroupId); } set {} }

        [DisplayName("SilencerType")]
        public virtual string SilencerType { get { return GetNullOrStringValue((int)Column.SilencerType); } set {} }

        /// <summary>
        /// Runs sql as built, with no filter.
        /// </summary>
        internal static DataCollection<ProductWizardSearch_1_SilencerTypesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_1_SilencerTypesLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_1_SilencerTypesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's text is appended straight after the closing bracket of the table
            // name, with nothing added in between, so ToQuery must return a complete suffix
            // including any leading space and keyword. A null condition throws
            // NullReferenceException here.
            return new DataCollection<ProductWizardSearch_1_SilencerTypesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_1_SilencerTypesLegacy GetByKey(int id, DbConnection cn)
        {
            // Wraps one Id equality in an AndCondition and takes the first row. First throws
            // InvalidOperationException when no row has that Id, and any further matching rows are
            // ignored.
            return GetList(new AndCondition(new EqualCondition(Column.Id, id)), cn).First();
        }

        /// <summary>
        /// Declaration order fixes both the values the getters use and, through Enum.GetNames, the
        /// column order in sql, so inserting a member keeps them aligned. Each name must be a real
        /// column of the view, because it goes into the SQL as written.
        /// </summary>
        public enum Column {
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
            SilencerGroupId,
            SilencerType,
        }

        /// <summary>
        /// Built once, when the type is initialised. It yields "select Id, Type, Oc_p01_o01, ...,
        /// Silencer_serie_id, SilencerGroupId, SilencerType from [ProductWizardSearch_1_SilencerTypes]", 19
        /// unquoted columns.
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_1_SilencerTypes]", string.Join(", ", Enum.GetNames(typeof(Column))));

    }
}
