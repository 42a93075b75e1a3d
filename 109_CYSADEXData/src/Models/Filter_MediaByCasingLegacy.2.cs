/*
 * Reads rows of [dbo].[Filter_MediaByCasing] and offers a lookup by series, nominal size and
 * casing height. Raw getters read the row by position in the order of the Column enum, whose names
 * also form the select list. Derived properties on top of these turn text columns into numbers.
 * ClassNumber parses Filterklasse, Width, Height and Depth split FilterSize, and FTDisplay turns a
 * missing FT into 0. The public GetList wraps its three arguments into equality conditions joined
 * by AndCondition and passes them to the internal GetList.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models {
	public class Filter_MediaByCasingLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region Base
		[System.ComponentModel.DisplayName("Filter class number")]
		[System.ComponentModel.Browsable(false)]
		public virtual int ClassNumber
		{
			get
			{
				// Drops the first character of Filterklasse and parses the rest, so "F7" gives 7.
				// Any exception ends in 0. That covers a null value, an empty string (Substring(1)
				// throws) and a one-letter value like "F" (Convert.ToInt32 of an empty string
				// throws).
				try
				{
					return Convert.ToInt32(Filterklasse.Substring(1));
				}
				catch
				{
					return 0;
				}
			}
		}

		[System.ComponentModel.DisplayName("Width")]
		public virtual int Width
		{
			get
			{
				// Splits FilterSize on x and parses one part; for example, "592x592x360" gives
				// Width 592, Height 592 and Depth 360. Unlike ClassNumber, these getters have no
				// catch. A size with fewer parts throws IndexOutOfRangeException, and a
				// non-numeric part throws FormatException.
				return Convert.ToInt32(FilterSize.Split('x')[0]);
			}
		}

		[System.ComponentModel.DisplayName("Height")]
		public virtual int Height
		{
			get
			{
				return Convert.ToInt32(FilterSize.Split('x')[1]);
			}
		}

		[System.ComponentModel.DisplayName("Depth")]
		public virtual int Depth
		{
			get
			{
				return Convert.ToInt32(FilterSize.Split('x')[2]);
			}
		}

		[global::System.ComponentModel.DisplayName("FT")]
		public virtual int FTDisplay
		{
			get
			{
				// GetValueOrDefault turns a null FT into 0, so FTDisplay does not distinguish a
				// missing value from zero.
				return FT.GetValueOrDefault();
			}
		}

		public static DataCollection<Filter_MediaByCasingLegacy> GetList(string serie, string nominalSize, int casingHeight, DbConnection cn)
		{
			// Each EqualCondition pairs a Column member with its argument. The combined condition
			// goes to the internal overload, which appends its query text to sql.
			return GetList(new AndCondition(
				new EqualCondition(Column.Serie, serie),
				new EqualCondition(Column.NominalSize, nominalSize),
				new EqualCondition(Column.CasingHeight, casingHeight)
				), cn);
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_MediaByCasingLegacy()
			: base()
		{
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_MediaByCasingLegacy(global::System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		#endregion

		[global::System.ComponentModel.DisplayName("Serie")]
		public virtual string Serie
		{
			get
			{
				return GetStringValue(0);
			}
			set
			{
			}
		}

		/// <summary>
		/// Browsable(false) hides this property from components that honor that attribute, such as
		/// property grids, while code can still read it.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DisplayName("Nominal size")]
		public virtual string NominalSize
		{
			get
			{
				return GetStringValue(1);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DisplayName("Casing Height")]
		public virtual int CasingHeight
		{
			get
			{
				return GetNonNullableValue<int>(2);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Filter")]
		public virtual string FilterSerie
		{
			get
			{
				return GetStringValue(3);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Filter class")]
		public virtual string Filterklasse
		{
			get
			{
				return GetStringValue(4);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Construction")]
		public virtual string Construction
		{
			get
			{
				return GetNullOrStringValue(5);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DisplayName("Construction")]
		public virtual string ConstructionText
		{
			get
			{
				// Shares the display name Construction with the property above, but reads position
				// 6 and is hidden from browsing.
				return GetNullOrStringValue(6);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DisplayName("filtersize")]
		public virtual string FilterSize
		{
			get
			{
				return GetStringValue(7);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DisplayName("FT")]
		public virtual int? FT
		{
			get
			{
				return GetNullableValue<int>(8);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DisplayName("Volume flow")]
		public virtual double Volumenstrom
		{
			get
			{
				return GetNonNullableValue<double>(9);
			}
			set
			{
			}
		}

		#region Commands
		/// <summary>
		/// The select list is the ten Column names in value order, Serie through Volumenstrom,
		/// matching positions 0 to 9.
		/// </summary>
		private static string sql = string.Format(@"select {0} from [dbo].[Filter_MediaByCasing]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<Filter_MediaByCasingLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Filter_MediaByCasingLegacy>(sql, cn);
		}

		internal static DataCollection<Filter_MediaByCasingLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<Filter_MediaByCasingLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		public enum Column : int
		{
			Serie = 0,
			NominalSize = 1,
			CasingHeight = 2,
			FilterSerie = 3,
			Filterklasse = 4,
			Construction = 5,
			ConstructionText = 6,
			FilterSize = 7,
			FT = 8,
			Volumenstrom = 9,
		}
		#endregion
	}
}
