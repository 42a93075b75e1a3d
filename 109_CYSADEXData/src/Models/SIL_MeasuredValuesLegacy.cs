/*
 * Exposes rows of [dbo].[SIL_MeasuredValues] as typed objects and offers one public lookup by
 * market area, product type, thickness and construction. The select statement is built once from
 * the Column enum. Each GetList call wraps it in a DataCollection on the caller's connection, and
 * every row object reads its values by the position of its Column member. The public Get combines
 * four equality conditions with AND and passes them to GetList; GetByKey does the same with a
 * single ID condition.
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
    public class SIL_MeasuredValuesLegacy : DataCollectionItem
    {

        /// <summary>
        /// Returns null via FirstOrDefault when no row matches all four values, unlike GetByKey,
        /// which throws. If several rows match, the first one returned is used. Thickness is passed
        /// to EqualCondition as the given string, although the Thickness property reads the column
        /// as int.
        /// </summary>
        public static SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction, DbConnection cn)
        {
            // AndCondition receives the four conditions directly here; GetByKey builds the same
            // type from an array.
            return GetList(new AndCondition(new EqualCondition(Column.MarketArea, marketArea),
                new EqualCondition(Column.ProductType, type),
                new EqualCondition(Column.Thickness, thickness),
                new EqualCondition(Column.Construction, construction)), cn).FirstOrDefault();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_MeasuredValuesLegacy()
        {

        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_MeasuredValuesLegacy(IDataReader rdr)
            : base(rdr)
        {

        }


        [DisplayName("ID")]
        
        public virtual int ID
        {
            // ID is member 0 of Column, so it reads the first selected column.
            get { return GetNonNullableValue<int>(((int)Column.ID)); }
            set {  }
        }

        [DisplayName("MarketArea")]
        
        public virtual string MarketArea
        {
            get { return (GetStringValue(((int)Column.MarketArea))); }
            set {  }
        }

        [DisplayName("Valid")]
        
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>(((int)Column.Valid)); }
            set {  }
        }

        [DisplayName("ProductType")]
        
        public virtual string ProductType
        {
            get { return (GetStringValue(((int)Column.ProductType))); }
            set {  }
        }

        [DisplayName("Thickness")]
        
        public virtual int Thickness
        {
            get { return GetNonNullableValue<int>(((int)Column.Thickness)); }
            set {  }
        }

        [DisplayName("Construction")]
        
        public virtual string Construction
        {
            get { return (GetStringValue(((int)Column.Construction))); }
            set {  }
        }

        [DisplayName("SlotWidth")]
        
        public virtual int SlotWidth
        {
            get { return GetNonNullableValue<int>(((int)Column.SlotWidth)); }
            set {  }
        }

        [DisplayName("Length")]
        
        public virtual int Length
        {
            get { return GetNonNullableValue<int>(((int)Column.Length)); }
            set {  }
        }

        [DisplayName("De63Hz")]
        
        public virtual double De63Hz
        {
            // The eight De columns from 63 Hz to 8 kHz, like Weight and AccessoryWeight, use the
            // non-nullable getter.
            get { return GetNonNullableValue<double>(((int)Column.De63Hz)); }
            set {  }
        }

        [DisplayName("De125Hz")]
        
        public virtual double De125Hz
        {
            get { return GetNonNullableValue<double>(((int)Column.De125Hz)); }
            set {  }
        }

        [DisplayName("De250Hz")]
        
        public virtual double De250Hz
        {
            get { return GetNonNullableValue<double>(((int)Column.De250Hz)); }
            set {  }
        }

        [DisplayName("De500Hz")]
        
        public virtual double De500Hz
        {
            get { return GetNonNullableValue<double>(((int)Column.De500Hz)); }
            set {  }
        }

        [DisplayName("De1kHz")]
        
        public virtual double De1kHz
        {
            get { return GetNonNullableValue<double>(((int)Column.De1kHz)); }
            set {  }
        }

        [DisplayName("De2kHz")]
        
        public virtual double De2kHz
        {
            get { return GetNonNullableValue<double>(((int)Column.De2kHz)); }
            set {  }
        }

        [DisplayName("De4kHz")]
        
        public virtual double De4kHz
        {
            get { return GetNonNullableValue<double>(((int)Column.De4kHz)); }
            set {  }
        }

        [DisplayName("De8kHz")]
        
        public virtual double De8kHz
        {
            get { return GetNonNullableValue<double>(((int)Column.De8kHz)); }
            set {  }
        }

        [DisplayName("Weight")]
        
        public virtual double Weight
        {
            get { return GetNonNullableValue<double>(((int)Column.Weight)); }
            set {  }
        }

        [DisplayName("AccessoryWeight")]
        
        public virtual double AccessoryWeight
        {
            get { return GetNonNullableValue<double>(((int)Column.AccessoryWeight)); }
            set {  }
        }


        #region SQL
        /// <summary>
        /// Member names are written verbatim into the select, so each must match a column of
        /// SIL_MeasuredValues. The declaration order, from ID at 0 to AccessoryWeight at 17, gives
        /// the position each property passes to the base getters. For example, De1kHz is 12, so it
        /// reads the thirteenth selected column.
        /// </summary>
        public enum Column
        {
            ID,
            MarketArea,
            Valid,
            ProductType,
            Thickness,
            Construction,
            SlotWidth,
            Length,
            De63Hz,
            De125Hz,
            De250Hz,
            De500Hz,
            De1kHz,
            De2kHz,
            De4kHz,
            De8kHz,
            Weight,
            AccessoryWeight,

        }    
        
    
        /// <summary>
        /// The string is built once per type. The column list follows enum value order, so the
        /// selected columns and the property positions cannot drift apart.
        /// </summary>
        static string sql = String.Format("select {0} from [dbo].[SIL_MeasuredValues]", String.Join(", ", Enum.GetNames(typeof(Column))));
        internal static DataCollection<SIL_MeasuredValuesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SIL_MeasuredValuesLegacy>(sql, cn);
        }
        internal static DataCollection<SIL_MeasuredValuesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's query text is concatenated straight after the table name, with no
            // space or keyword added here.
            return new DataCollection<SIL_MeasuredValuesLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        internal static SIL_MeasuredValuesLegacy GetByKey(int iD, DbConnection cn)
        {
            // First throws if no row has this ID, unlike Get above, which returns null.
            return GetList(new AndCondition(new List<IWhereCondition>() {
             new EqualCondition(Column.ID, iD) }.ToArray()), cn).First();
        }

        #endregion SQL
    }


}
