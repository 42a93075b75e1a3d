/*
 * Reads rows of [dbo].[Filter_KSF] and exposes them through IFilter_Casting, so they can be
 * handled like the other casing filter rows. The lower block of properties reads the raw columns
 * by position, matching the Column enum whose names form the select list in sql. The upper block
 * maps those raw values onto the interface members. Dimensions and weight come from the Filter
 * columns and Gewicht, while Variant, Horizontal, Vertical and Casing are constants for this
 * table. GetList loads a DataCollection with or without a condition.
 */
using System;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.Models {
	public class Filter_KSFLegacy : CYSADEX.Data.DataCollections.DataCollectionItem, IFilter_Casting
	{
		[global::System.ComponentModel.DisplayName("Variant")]
		public virtual string Variant
		{
			get
			{
				// This table has no variant column, so the variant is the literal KSF for every
				// row.
				return "KSF";
			}
		}

		[global::System.ComponentModel.DisplayName("NominalSize")]
		public virtual string NominalSize
		{
			get
			{
				// Joins positions 0 to 2 (Breite, Hoehe, Tiefe) as text with an x between them.
				// For example, values "592", "592" and "300" give "592x592x300". This is the outer
				// size, while FilterWidth and the related properties report the Filter columns at
				// positions 3 to 5.
				return GetStringValue(0) + "x" + GetStringValue(1) + "x" + GetStringValue(2);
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

		[global::System.ComponentModel.DisplayName("Horizontal")]
		public virtual double Horizontal
		{
			get
			{
				// Horizontal, Vertical and Casing have no column in this table and report zero for
				// every row.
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

		[global::System.ComponentModel.DisplayName("Casing")]
		public virtual int Casing
		{
			get
			{
				return 0;
			}
		}

		[global::System.ComponentModel.DisplayName("Weight")]
		public virtual double Weight
		{
			get
			{
				// The int column is widened to double to fit the interface type, with no rounding.
				return this.Gewicht;
			}
		}

		#region Base

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_KSFLegacy()
			: base()
		{
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_KSFLegacy(global::System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		#endregion

		[global::System.ComponentModel.DisplayName("Breite")]
		public virtual int Breite
		{
			get
			{
				// Each getter reads the position its Column member has. The setters are empty, so
				// these values cannot be changed through the properties.
				return GetNonNullableValue<int>(0);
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
				return GetNonNullableValue<int>(1);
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
				return GetNonNullableValue<int>(2);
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
				return GetNonNullableValue<int>(3);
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
				return GetNonNullableValue<int>(4);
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
				return GetNonNullableValue<int>(5);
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
				return GetNonNullableValue<int>(6);
			}
			set
			{
			}
		}

		#region Commands
		/// <summary>
		/// Enum.GetNames yields the seven names in value order: Breite, Hoehe, Tiefe, FilterBreite,
		/// FilterHoehe, FilterTiefe, Gewicht. These match positions 0 to 6.
		/// </summary>
		private static string sql = string.Format(@"select {0} from [dbo].[Filter_KSF]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<Filter_KSFLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Filter_KSFLegacy>(sql, cn);
		}

		internal static DataCollection<Filter_KSFLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended directly after the table name, with nothing inserted
			// between them.
			return new DataCollection<Filter_KSFLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		public enum Column : int
		{
			Breite = 0,
			Hoehe = 1,
			Tiefe = 2,
			FilterBreite = 3,
			FilterHoehe = 4,
			FilterTiefe = 5,
			Gewicht = 6,
		}
		#endregion
	}
}
