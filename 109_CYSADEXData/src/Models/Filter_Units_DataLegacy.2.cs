using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Class related to DataLegacy table 'Filter_Units_Data'
    /// </summary>
    public class Filter_Units_DataLegacy : DataCollectionItem
    {
        // holds the select statement
        private static string sql = string.Format("select {0} from [Filter_Units_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// enumeration over the 9 columns
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Members are named and ordered as the table columns: the select list is built from
            /// these names in declaration order, and each getter reads by the member's ordinal, so
            /// renaming or reordering a member changes both the query and which field every
            /// property reads.
            /// </summary>
            Id,
            Type,
            Construction,
            B,
            H,
            T,
            Bf,
            Hf,
            Tf
        }

        /// <summary>
        ///  Constructor for an empty instance
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Units_DataLegacy() { }

        /// <summary>
        /// Constructor taking IDataReader as parmater
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Units_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }



        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            // Reads field 0 of the row; the index comes from the enum ordinal, so it stays right
            // only while the select list and the enum share one order.
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // The setter is empty: assigning a value is accepted and discarded, and the getter
            // keeps returning the value read from the row.
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(10)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Type")]
        public virtual string Type
        {
            // Type is declared not null in the table, so the plain string read is used; a null
            // here would break that declaration.
            get { return GetStringValue((int)Column.Type); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(10)   
        /// </remarks>
        /// </summary>
        [DisplayName("Construction")]
        public virtual string Construction
        {
            // Construction may be null in the table, so the null-tolerant string read is used
            // instead of the one taken for Type.
            get { return GetNullOrStringValue((int)Column.Construction); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("B")]
        public virtual double? B
        {
            // Dimension columns allow null, so the getter returns double? and callers must handle
            // a missing value.
            get { return GetNullableValue<double>((int)Column.B); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("H")]
        public virtual double? H
        {
            get { return GetNullableValue<double>((int)Column.H); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("T")]
        public virtual double? T
        {
            get { return GetNullableValue<double>((int)Column.T); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("Bf")]
        public virtual double? Bf
        {
            get { return GetNullableValue<double>((int)Column.Bf); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("Hf")]
        public virtual double? Hf
        {
            get { return GetNullableValue<double>((int)Column.Hf); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("Tf")]
        public virtual double? Tf
        {
            get { return GetNullableValue<double>((int)Column.Tf); }
            set { }
        }

        /// <summary>
        /// Returns every row of the table with no filter.
        /// </summary>
        internal static DataCollection<Filter_Units_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Filter_Units_DataLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition's query text is appended directly after the table name, so ToQuery must
        /// supply its own leading " where" or separator.
        /// </summary>
        internal static DataCollection<Filter_Units_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<Filter_Units_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// First() throws InvalidOperationException when no row has this Id, so a missing key
        /// surfaces as an exception rather than a null.
        /// </summary>
        internal static Filter_Units_DataLegacy GetByKey(int id, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
                    {
                        new EqualCondition(Column.Id, id)
                    }.ToArray()), cn).First();
        }
    }
    
}
