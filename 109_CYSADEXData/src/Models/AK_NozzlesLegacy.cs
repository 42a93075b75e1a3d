using System;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Represents a row in the AK_Nozzles table.
	/// </summary>
	public class AK_NozzlesLegacy : DataCollectionItem
	{
        /// <summary>
        /// This lookup filters on four fields but not on Valid. It uses FirstOrDefault, so it
        /// returns null when nothing matches, and it returns whichever matching row comes first if
        /// several share these values.
        /// </summary>
        public static AK_NozzlesLegacy Get(string marketArea, string serie, string state, string type, System.Data.Common.DbConnection cn)
        {
            // The conditions are passed as separate arguments rather than as an array, unlike
            // GetByKey below.
            return AK_NozzlesLegacy.GetList(new AndCondition(new EqualCondition(Column.MarketArea, marketArea),
                  new EqualCondition(Column.Serie, serie),
                  new EqualCondition(Column.State, state),
                  new EqualCondition(Column.Type, type)),
                cn).FirstOrDefault();
        }
        #region Constructors

        /// <summary>
        /// Initilializes a new instace of the AK_NozzlesLegacy class.
		/// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public AK_NozzlesLegacy()
		{}
			
		/// <summary>
        /// Initilializes a new instace of the AK_NozzlesLegacy class with a data reader instance.
		/// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public AK_NozzlesLegacy( IDataReader rdr ) :
			base(rdr)
		{}

		#endregion

        #region Properties



		/// <summary>
        /// The underlying value from the Valid column.
		/// </summary>
		[DisplayName("Valid")]
		public virtual Boolean Valid
		{
            // Valid is part of the key used by GetByKey but is not used by Get above.
            get { return GetNonNullableValue<Boolean>( (int)Column.Valid ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the MarketArea column.
		/// </summary>
		[DisplayName("MarketArea")]
		public virtual String MarketArea
		{
            get { return GetStringValue( (int)Column.MarketArea ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Serie column.
		/// </summary>
		[DisplayName("Serie")]
		public virtual String Serie
		{
            get { return GetStringValue( (int)Column.Serie ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the State column.
		/// </summary>
		[DisplayName("State")]
		public virtual String State
		{
            get { return GetStringValue( (int)Column.State ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the Type column.
		/// </summary>
		[DisplayName("Type")]
		public virtual String Type
		{
            get { return GetStringValue( (int)Column.Type ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the a column.
		/// </summary>
		[DisplayName("a")]
		public virtual Double a
		{
            get { return GetNonNullableValue<Double>( (int)Column.a ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the b column.
		/// </summary>
		[DisplayName("b")]
		public virtual Double b
		{
            get { return GetNonNullableValue<Double>( (int)Column.b ); }
            set { }
		}
			
		/// <summary>
        /// The underlying value from the di column.
		/// </summary>
		[DisplayName("di")]
		public virtual Double di
		{
            get { return GetNonNullableValue<Double>( (int)Column.di ); }
            set { }
		}
		#endregion

        #region Static Methods

		/// <summary>
		/// Retrieves a collection of AK_NozzlesLegacy objects.
		/// </summary>
		internal static DataCollection<AK_NozzlesLegacy> GetList(DbConnection cn)
		{
			var sql = AK_NozzlesLegacy.sql;

            return new DataCollection<AK_NozzlesLegacy>(sql, cn);
		}

		/// <summary>
		/// Retrieves a collection of AK_NozzlesLegacy objects.
		/// </summary>
		internal static DataCollection<AK_NozzlesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
            // The condition's query text is appended directly after the table name, so it must
            // supply its own leading keyword and spacing.
            var sql = AK_NozzlesLegacy.sql + whereCondition.ToQuery();

            return new DataCollection<AK_NozzlesLegacy>(sql, cn);
		}

		/// <summary>
		/// Loads a AK_NozzlesLegacy object from the database using the given key values.
		/// </summary>
		internal static AK_NozzlesLegacy GetByKey(bool valid, string marketArea, string serie, string state, string type, DbConnection cn)
		{
			// The key spans five columns including Valid. First() throws when no row matches,
			// unlike Get, which returns null.
			return GetList(new AndCondition(new IWhereCondition[]{new EqualCondition(Column.Valid, valid), new EqualCondition(Column.MarketArea, marketArea), new EqualCondition(Column.Serie, serie), new EqualCondition(Column.State, state), new EqualCondition(Column.Type, type)}), cn).First();
		}

        #endregion

        #region Data Structures

        /// <summary>
        /// This table name is schema-qualified, unlike the other two tables. The column list comes
        /// from the enum names, so the enum order fixes the reader ordinals.
        /// </summary>
        private static string sql = String.Format("select {0} from [dbo].[AK_Nozzles]", string.Join(", ", Enum.GetNames(typeof(Column)))) ;

        /// <summary>
        /// Member order defines the select list and the ordinals used by the getters, so new
        /// columns should be appended at the end.
        /// </summary>
        public enum Column
        {
			Valid,
			MarketArea,
			Serie,
			State,
			Type,
			a,
			b,
			di
        }

        #endregion
	}
}
