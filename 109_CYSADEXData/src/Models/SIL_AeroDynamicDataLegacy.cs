/*
 * Exposes rows of [dbo].[SIL_AeroDynamicData] as typed objects. The select statement is built once
 * from the Column enum names. A DataCollection runs it on the caller's connection, and each row
 * becomes an instance whose properties read values by column position through the
 * DataCollectionItem getters. The enum drives both the selected column list and the positions the
 * properties read, so the two stay aligned. GetByKey narrows GetList to a single Id and returns
 * its first row.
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
    public class SIL_AeroDynamicDataLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_AeroDynamicDataLegacy()
        {

        }

        /// <summary>
        /// Used when loading from a query: the reader is handed to the base class, and the
        /// properties below read their values through that base class's getters.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SIL_AeroDynamicDataLegacy(IDataReader rdr)
            : base(rdr)
        {

        }


        [DisplayName("Id")]
        
        public virtual int Id
        {
            // The (int) cast turns the enum member into its zero-based position. Id is 0, which is
            // also its position in the generated select list.
            get { return GetNonNullableValue<int>(((int)Column.Id)); }
            set {  }
        }

        [DisplayName("Serie")]
        
        public virtual string Serie
        {
            get { return (GetStringValue(((int)Column.Serie))); }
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

        [DisplayName("Thickness")]
        
        public virtual int Thickness
        {
            get { return GetNonNullableValue<int>(((int)Column.Thickness)); }
            set {  }
        }

        [DisplayName("Width")]
        
        public virtual int Width
        {
            get { return GetNonNullableValue<int>(((int)Column.Width)); }
            set {  }
        }

        [DisplayName("Length")]
        
        public virtual int Length
        {
            get { return GetNonNullableValue<int>(((int)Column.Length)); }
            set {  }
        }

        [DisplayName("a1")]
        
        public virtual double? a1
        {
            // The coefficient properties from a1 to ZetaFactor use the nullable getter, typed
            // double?. The dimension columns above use the non-nullable getter.
            get { return GetNullableValue<double>(((int)Column.a1)); }
            set {  }
        }

        [DisplayName("a2")]
        
        public virtual double? a2
        {
            get { return GetNullableValue<double>(((int)Column.a2)); }
            set {  }
        }

        [DisplayName("b1")]
        
        public virtual double? b1
        {
            get { return GetNullableValue<double>(((int)Column.b1)); }
            set {  }
        }

        [DisplayName("b2")]
        
        public virtual double? b2
        {
            get { return GetNullableValue<double>(((int)Column.b2)); }
            set {  }
        }

        [DisplayName("Zeta")]
        
        public virtual double? Zeta
        {
            get { return GetNullableValue<double>(((int)Column.Zeta)); }
            set {  }
        }

        [DisplayName("ZetaFactor")]
        
        public virtual double? ZetaFactor
        {
            get { return GetNullableValue<double>(((int)Column.ZetaFactor)); }
            set {  }
        }


        #region SQL
        /// <summary>
        /// Each member name is written verbatim into the select, so it must match a column of the
        /// table. The declaration order sets the positions the properties read, from Id at 0 to
        /// ZetaFactor at 12. Adding a column means adding a member here and a property that casts
        /// it.
        /// </summary>
        public enum Column
        {
            Id,
            Serie,
            MarketArea,
            Valid,
            Thickness,
            Width,
            Length,
            a1,
            a2,
            b1,
            b2,
            Zeta,
            ZetaFactor,

        }    
        
    
        /// <summary>
        /// Enum.GetNames returns the names in value order, which yields "select Id, Serie,
        /// MarketArea, ..., ZetaFactor from ...". Position n in each row is therefore the member
        /// with value n. The string is built once per type.
        /// </summary>
        static string sql = String.Format("select {0} from [dbo].[SIL_AeroDynamicData]", String.Join(", ", Enum.GetNames(typeof(Column))));
        internal static DataCollection<SIL_AeroDynamicDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SIL_AeroDynamicDataLegacy>(sql, cn);
        }
        internal static DataCollection<SIL_AeroDynamicDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly after the table name, with no separator
            // added here.
            return new DataCollection<SIL_AeroDynamicDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        internal static SIL_AeroDynamicDataLegacy GetByKey(int id, DbConnection cn)
        {
            // First throws if no row has this Id. If several rows share the Id, the first one
            // returned is used.
            return GetList(new AndCondition(new List<IWhereCondition>() {
             new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
        }

        #endregion SQL
    }


}
