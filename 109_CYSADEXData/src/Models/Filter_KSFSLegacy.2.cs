/*
 * Reads rows of [dbo].[Filter_KSFS] and presents them through IFilter_Casting. Unlike the KSF
 * table, this one has a Variante column at position 0. Every size column therefore sits one
 * position later, and the interface's Variant comes from the data instead of a literal. The raw
 * getters read by position in the order of the Column enum, whose names also build the select
 * list. The interface members forward to those getters, or return zero where the table has no
 * matching column.
 */
using System;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.Models {
	public class Filter_KSFSLegacy : CYSADEX.Data.DataCollections.DataCollectionItem, IFilter_Casting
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
				// Positions 1 to 3 are Breite, Hoehe and Tiefe because Variante holds 0. For
				// example, "610", "610" and "292" give "610x610x292".
				return GetStringValue(1) + "x" + GetStringValue(2) + "x" + GetStringValue(3);
			}
		}

		[global::System.ComponentModel.DisplayName("FilterWidth")]
		public virtual int FilterWidth
		{
			get
			{
				// Reports the FilterBreite column at position 4, not the outer Breite.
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
				// There is no casing column here, so Casing is 0 for every row.
				return 0;
			}
		}

		[global::System.ComponentModel.DisplayName("Horizontal")]
		public virtual double Horizontal
		{
			get
			{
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
				// Gewicht is an int column and is widened to double for the interface.
				return this.Gewicht;
			}
		}

		#region Base

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_KSFSLegacy()
			: base()
		{
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_KSFSLegacy(global::System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		#endregion

		[global::System.ComponentModel.DisplayName("Variante")]
		public virtual string Variante
		{
			get
			{
				// Setters in this block are empty, so the values only ever come from the row the
				// reader supplied.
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

		[global::System.ComponentModel.DisplayName("FilterBreite")]
		public virtual int FilterBreite
		{
			get
			{
				return GetNonNullableValue<int>(4);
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
				return GetNonNullableValue<int>(5);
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
				return GetNonNullableValue<int>(6);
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
				return GetNonNullableValue<int>(7);
			}
			set
			{
			}
		}

		#region Commands
		/// <summary>
		/// The select list comes from the Column names in value order, Variante first. Adding a
		/// column means adding an enum member with the next value and a getter using that index.
		/// </summary>
		private static string sql = string.Format(@"select {0} from [dbo].[Filter_KSFS]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<Filter_KSFSLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Filter_KSFSLegacy>(sql, cn);
		}

		internal static DataCollection<Filter_KSFSLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is concatenated straight after the table name.
			return new DataCollection<Filter_KSFSLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		public enum Column : int
		{
			Variante = 0,
			Breite = 1,
			Hoehe = 2,
			Tiefe = 3,
			FilterBreite = 4,
			FilterHoehe = 5,
			FilterTiefe = 6,
			Gewicht = 7,
		}
		#endregion
	}
}
