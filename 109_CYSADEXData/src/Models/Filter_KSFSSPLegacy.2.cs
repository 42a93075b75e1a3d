/*
 * Reads rows of [dbo].[Filter_KSFSSP] and presents them through IFilter_Casting. It follows the
 * KSFS layout with one extra column, Gehaeuse, at position 4. That column pushes the filter
 * dimensions and weight to positions 5 to 8, and it feeds the interface's Casing. Raw getters read
 * by position in the order of the Column enum, whose names also form the select list in sql. The
 * interface members forward to them, while Horizontal and Vertical stay zero.
 */
using System;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.Models {
	public class Filter_KSFSSPLegacy : CYSADEX.Data.DataCollections.DataCollectionItem, IFilter_Casting
	{
		[global::System.ComponentModel.DisplayName("Variant")]
		public virtual string Variant
		{
			get
			{
				return this.Variante;
			}
		}

		[global::System.ComponentModel.DisplayName("NominalSize")]
		public virtual string NominalSize
		{
			get
			{
				// Positions 1 to 3 hold Breite, Hoehe and Tiefe. For example, "592", "490" and
				// "600" give "592x490x600". Gehaeuse at position 4 is not part of the size.
				return GetStringValue(1) + "x" + GetStringValue(2) + "x" + GetStringValue(3);
			}
		}

		[global::System.ComponentModel.DisplayName("FilterWidth")]
		public virtual int FilterWidth
		{
			get
			{
				return this.FilterBreite;
			}
		}

		[global::System.ComponentModel.DisplayName("FilterHeight")]
		public virtual int FilterHeight
		{
			get
			{
				return this.FilterHoehe;
			}
		}

		[global::System.ComponentModel.DisplayName("FilterDepth")]
		public virtual int FilterDepth
		{
			get
			{
				return this.FilterTiefe;
			}
		}

		[global::System.ComponentModel.DisplayName("Casing")]
		public virtual int Casing
		{
			get
			{
				// Unlike the KSF and KSFS rows, Casing here comes from the data: the short
				// Gehaeuse value is widened to int.
				return Gehaeuse;
			}
		}

		[global::System.ComponentModel.DisplayName("Horizontal")]
		public virtual double Horizontal
		{
			get
			{
				// Horizontal and Vertical have no column in this table and are 0.0 for every row.
				return 0.0;
			}
		}

		[global::System.ComponentModel.DisplayName("Vertical")]
		public virtual double Vertical
		{
			get
			{
				return 0.0;
			}
		}

		[global::System.ComponentModel.DisplayName("Weight")]
		public virtual double Weight
		{
			get
			{
				// The int Gewicht at position 8 is widened to double for the interface.
				return this.Gewicht;
			}
		}

		#region Base

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_KSFSSPLegacy()
			: base()
		{
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_KSFSSPLegacy(global::System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		#endregion

		[global::System.ComponentModel.DisplayName("Variante")]
		public virtual string Variante
		{
			get
			{
				return GetStringValue(0);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Breite")]
		public virtual int Breite
		{
			get
			{
				return GetNonNullableValue<int>(1);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Hoehe")]
		public virtual int Hoehe
		{
			get
			{
				return GetNonNullableValue<int>(2);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Tiefe")]
		public virtual int Tiefe
		{
			get
			{
				return GetNonNullableValue<int>(3);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Gehaeuse")]
		public virtual short Gehaeuse
		{
			get
			{
				// Read as short. Its position 4 is why FilterBreite, FilterHoehe, FilterTiefe and
				// Gewicht below read positions 5 to 8.
				return GetNonNullableValue<short>(4);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("FilterBreite")]
		public virtual int FilterBreite
		{
			get
			{
				return GetNonNullableValue<int>(5);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("FilterHoehe")]
		public virtual int FilterHoehe
		{
			get
			{
				return GetNonNullableValue<int>(6);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("FilterTiefe")]
		public virtual int FilterTiefe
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

		#region Commands
		/// <summary>
		/// The nine enum names in value order form the select list. The getters' positions 0 to 8
		/// line up with it only as long as the enum and the literal indexes change together.
		/// </summary>
		private static string sql = string.Format(@"select {0} from [dbo].[Filter_KSFSSP]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<Filter_KSFSSPLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Filter_KSFSSPLegacy>(sql, cn);
		}

		internal static DataCollection<Filter_KSFSSPLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition's text follows the table name directly, with no separator added.
			return new DataCollection<Filter_KSFSSPLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		public enum Column : int
		{
			Variante = 0,
			Breite = 1,
			Hoehe = 2,
			Tiefe = 3,
			Gehaeuse = 4,
			FilterBreite = 5,
			FilterHoehe = 6,
			FilterTiefe = 7,
			Gewicht = 8,
		}
		#endregion
	}
}
