/*
 * Maps rows of the ProductWizardSearch_2_SilencerVariants view onto read-only objects. Its columns
 * match the silencer types model except that Silencer_variant is added, and the group and type
 * columns are absent. The Column enum gives both the select list in sql and the ordinal each
 * getter reads, so adding a column means one enum member plus one property. GetList and GetByKey
 * run that select, filtered by a condition or by Id.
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
    /// Each property reads its column by ordinal through the base class, and every setter is empty,
    /// so assigned values are discarded.
    /// </summary>
    public class ProductWizardSearch_2_SilencerVariantsLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_2_SilencerVariantsLegacy()
        {}

        /// <summary>
        /// Passes the reader to the base class. Its column order has to match Column, as produced
        /// by the select in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ProductWizardSearch_2_SilencerVariantsLegacy(IDataReader rdr) : base(rdr)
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
            // Type is the only text column read with GetStringValue; all others, Silencer_category
            // included, go through GetNullOrStringValue.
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
            // In the silencer types model this column goes through GetStringValue instead.
            get { return GetNullOrStringValue((int)Column.Silencer_category); }
            set {} 
        }

        [DisplayName("Unit_image")]
        public virtual string Unit_image 
        {
            get { return GetNullOrStringValue((int)Column.Unit_image); }
            set {} 
        }

        [DisplayName("Silencer_variant")]
        public virtual string Silencer_variant 
        {
            // Silencer_variant is member 13, placed between Unit_image and Oc_text, so it reads
            // ordinal 13.
            get { return GetNullOrStringValue((int)Column.Silencer_variant); }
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
            // Silencer_id is member 16 and Silencer_serie_id member 17, the last two columns of
            // the select.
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
        /// Returns every row of the view without filtering.
        /// </summary>
        internal static DataCollection<ProductWizardSearch_2_SilencerVariantsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ProductWizardSearch_2_SilencerVariantsLegacy>(sql, cn);
        }

        internal static DataCollection<ProductWizardSearch_2_SilencerVariantsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appends the condition's text directly after the bracketed table name, so ToQuery
            // must supply any leading space and keyword. Passing null throws
            // NullReferenceException.
            return new DataCollection<ProductWizardSearch_2_SilencerVariantsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static ProductWizardSearch_2_SilencerVariantsLegacy GetByKey(int id, DbConnection cn)
        {
            // Takes the first row whose Id equals the argument; an empty result makes First throw
            // InvalidOperationException.
            return GetList(new AndCondition(new EqualCondition(Column.Id, id)), cn).First();
        }

        /// <summary>
        /// Enum.GetNames lists these members in declaration order, which is also their value order,
        /// so the select list and the ordinals line up from 0 to 17.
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
            Silencer_variant,
            Oc_text,
            Market,
            Silencer_id,
            Silencer_serie_id,
        }

        /// <summary>
        /// Evaluated once at type initialisation into a select of the 18 enum names over
        /// [ProductWizardSearch_2_SilencerVariants].
        /// </summary>
        private static string sql = string.Format("select {0} from [ProductWizardSearch_2_SilencerVariants]", string.Join(", ", Enum.GetNames(typeof(Column))));

    }
}
