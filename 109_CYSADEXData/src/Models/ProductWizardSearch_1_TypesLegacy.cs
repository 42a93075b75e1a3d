/*
 * Maps rows of the ProductWizardSearch_1_Types view onto read-only objects, using the same pattern
 * as the other wizard search models. The Column enum supplies both the select list in sql and the
 * ordinals the getters read, so the two stay in step. GetList returns all rows or those matching a
 * condition, and GetByKey picks one by Id.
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
    /// Unlike the silencer rows, this one carries Vmin and Vmax as doubles and names its group
    /// column Silencer_group_id.
    /// </summary>
    public class ProductWizardSearch_1_TypesLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_1_TypesLegacy()
        {}

        /// <summary>
        /// The reader's columns must follow the order of Column, since each getter reads by that
        /// enum's integer value.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_1_TypesLegacy(IDataReader rdr) : base(rdr)
        {}

        [DisplayName("Id")]
        public virtual int Id 
        {
            get { return GetNonNullableValue<int>((int)Column.Id); }
            set {} 
        }

        [DisplayName("Type")]
        public virtual string Type 
        {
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

        [DisplayName("Oc_p04_o01")]
        public virtual string Oc_p04_o01 
        {
            // Oc_p04_o01 is read with GetStringValue here, while Oc_p01_o00 to Oc_p02_o03 use
            // GetNullOrStringValue.
            get { return GetStringValue((int)Column.Oc_p04_o01); }
            set {} 
        }

        [DisplayName("Vmin")]
        public virtual double Vmin 
        {
            // Vmin is member 8 and Vmax member 9, so these read ordinals 8 and 9 as non-nullable
            // doubles.
            get { return GetNonNullableValue<double>((int)Column.Vmin); }
            set {} 
        }

        [DisplayName("Vmax")]
        public virtual double Vmax 
        {
            get { return GetNonNullableValue<double>((int)Column.Vmax); }
            set {} 
        }

        [DisplayName("Silencer_category")]
        public virtual string Silencer_category 
        {
            get { return GetNullOrStringValue((int)Column.Silencer_category); }
            set {} 
        }

        [DisplayName("Silencer_group_id")]
        public virtual System.Guid Silencer_group_id 
        {
            // Silencer_group_id is member 11; Silencer_id and Silencer_serie_id follow at 12 and
            // 13.
            get { return GetNonNullableValue<System.Guid>((int)Column.Silencer_group_id); }
            set {} 
        }

        [DisplayName("Silencer_id")]
        public virtual System.Guid Silencer_id 
        {
            get { return GetNonNullableValue<System.Guid>((int)Column.Silencer_id); }
            set {} 
        }

        [DisplayName("Silencer_serie_id")]
        public virtual int Silencer_serie_id 
        {
            get { return GetNonNullableValue<int>((int)Column.Silencer_serie_id); }
            set {} 
        }

        internal static DataCollection<ProductWizardSearch_1_TypesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_1_TypesLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_1_TypesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's query text is concatenated directly after the table name, so it has
            // to bring its own leading space and keyword. A null condition throws
            // NullReferenceException.
            return new DataCollection<ProductWizardSearch_1_TypesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_1_TypesLegacy GetByKey(int id, DbConnection cn)
        {
            // First throws InvalidOperationException when no row matches the Id, and only the
            // first of several matches is returned.
            return GetList(new AndCondition(new EqualCondition(Column.Id, id)), cn).First();
        }

        /// <summary>
        /// Member names are written into sql unchanged and member values are the getters' ordinals,
        /// so renaming or reordering a member changes both at once.
        /// </summary>
        public enum Column {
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

        /// <summary>
        /// Built once at type initialisation, giving a select of the 14 enum names, from Id to
        /// Silencer_serie_id, over [ProductWizardSearch_1_Types].
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_1_Types]", string.Join(", ", Enum.GetNames(typeof(Column))));

    }
}
