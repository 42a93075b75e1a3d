/*
 * Maps rows of the [dbo].[Filter_HEPA_TFP] table to read-only objects and provides the queries
 * that load them. The static sql text builds its column list from the names of the nested Column
 * enum, so each name's place in that list equals its enum value. The property getters read the
 * current row by those same positions. An enum name must therefore match a database column, and
 * its value must match the index its getter uses. GetList builds a DataCollection from the query
 * and the connection, with an optional condition appended.
 */
using System;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models {
	public class Filter_HEPA_TFPLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region Base
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_HEPA_TFPLegacy()
			: base()
		{
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_HEPA_TFPLegacy(global::System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		#endregion

		[global::System.ComponentModel.DisplayName("Variante")]
		public virtual string Variante
		{
			get
			{
				// Reads position 0 of the select list, which is Variante because Column.Variante
				// is 0. The setter is empty, so assigning to this property has no effect.
				return GetStringValue(0);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Nenngroesse")]
		public virtual int Nenngroesse
		{
			get
			{
				// The getters here use literal positions. Reordering or inserting a Column member
				// without updating these numbers makes them read the wrong column.
				return GetNonNullableValue<int>(1);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Nenngroesse_Filterelement")]
		public virtual string Nenngroesse_Filterelement
		{
			get
			{
				return GetStringValue(2);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Durchmesser")]
		public virtual int Durchmesser
		{
			get
			{
				return GetNonNullableValue<int>(3);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Gehausehoehe")]
		public virtual int Gehausehoehe
		{
			get
			{
				return GetNonNullableValue<int>(4);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("M")]
		public virtual int M
		{
			get
			{
				return GetNonNullableValue<int>(5);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("J")]
		public virtual int J
		{
			get
			{
				return GetNonNullableValue<int>(6);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("L")]
		public virtual int L
		{
			get
			{
				return GetNonNullableValue<int>(7);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Gewicht")]
		public virtual int Gewicht
		{
			get
			{
				return GetNonNullableValue<int>(8);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("VMin")]
		public virtual int VMin
		{
			get
			{
				return GetNonNullableValue<int>(9);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("VMax")]
		public virtual int VMax
		{
			get
			{
				return GetNonNullableValue<int>(10);
			}
			set
			{
			}
		}

		#region Commands
		/// <summary>
		/// Built once per type. Enum.GetNames returns the names in value order, Variante through
		/// VMax, so positions 0 to 10 in the select list match the indexes the getters read.
		/// </summary>
		private static string sql = string.Format(@"select {0} from [dbo].[Filter_HEPA_TFP]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<Filter_HEPA_TFPLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Filter_HEPA_TFPLegacy>(sql, cn);
		}

		internal static DataCollection<Filter_HEPA_TFPLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition's query text is concatenated straight after the table name with no
			// separator added here.
			return new DataCollection<Filter_HEPA_TFPLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		public enum Column : int
		{
			Variante = 0,
			Nenngroesse = 1,
			Nenngroesse_Filterelement = 2,
			Durchmesser = 3,
			Gehausehoehe = 4,
			M = 5,
			J = 6,
			L = 7,
			Gewicht = 8,
			VMin = 9,
			VMax = 10,
		}
		#endregion
	}
}
