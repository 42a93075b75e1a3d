/*
 * Reads rows of [dbo].[Filter_Media] as read-only objects. Unlike the other filter row types, each
 * getter passes its Column enum member cast to int rather than a literal index. Because the select
 * list is built from the same enum's names, a property and its column position stay aligned when
 * enum values change. Some properties are marked obsolete as errors, but their columns remain in
 * the enum and are still selected. GetList loads a DataCollection, optionally narrowed by a
 * condition.
 */
using System;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models {
	public class Filter_MediaLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		#region Base
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_MediaLegacy()
			: base()
		{
		}

		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_MediaLegacy(global::System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		#endregion

		[global::System.ComponentModel.DisplayName("Serie")]
		public virtual string Serie
		{
			get
			{
				// The cast turns Column.Serie into 0, the same position the name holds in the
				// select list.
				return GetStringValue((int)Column.Serie);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Variante")]
		public virtual string Variante
		{
			get
			{
				// Read through GetNullOrStringValue, unlike Serie and Abmessung, which use
				// GetStringValue.
				return GetNullOrStringValue((int)Column.Variante);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Abmessung")]
		public virtual string Abmessung
		{
			get
			{
				return GetStringValue((int)Column.Abmessung);
			}
			set
			{
			}
		}
		/// <summary>
		/// Obsolete with error set to true makes any compiled use of Laenge a compile error.
		/// Column.Laenge stays in the enum, so the column is still fetched at position 3 and the
		/// positions after it do not shift.
		/// </summary>
		[global::System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[global::System.ComponentModel.DisplayName("Laenge")]
		public virtual int? Laenge
		{
			get
			{
				return GetNullableValue<int>((int)Column.Laenge);
			}
			set
			{
			}
		}
		/// <summary>
		/// Same as Laenge: any use of Durchmesser fails to compile, while position 4 is still
		/// selected.
		/// </summary>
		[global::System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[global::System.ComponentModel.DisplayName("Durchmesser")]
		public virtual int? Durchmesser
		{
			get
			{
				return GetNullableValue<int>((int)Column.Durchmesser);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("FT")]
		public virtual int? FT
		{
			get
			{
				// Typed int?, so callers handle a missing value themselves; this class has no
				// defaulting wrapper like FTDisplay.
				return GetNullableValue<int>((int)Column.FT);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Volumenstrom")]
		public virtual double Volumenstrom
		{
			get
			{
				// Read as a non-nullable double, while the neighboring Anstroemgeschwindigkeit and
				// VMin are nullable.
				return GetNonNullableValue<double>((int)Column.Volumenstrom);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Anstroemgeschwindigkeit")]
		public virtual double? Anstroemgeschwindigkeit
		{
			get
			{
				return GetNullableValue<double>((int)Column.Anstroemgeschwindigkeit);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("VMin")]
		public virtual double? VMin
		{
			get
			{
				return GetNullableValue<double>((int)Column.VMin);
			}
			set
			{
			}
		}
		/// <summary>
		/// VMax cannot be used in compiled code, but its column at position 9 is still selected, so
		/// Filterklasse keeps position 10.
		/// </summary>
		[global::System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[global::System.ComponentModel.DisplayName("VMax")]
		public virtual double? VMax
		{
			get
			{
				return GetNullableValue<double>((int)Column.VMax);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Filterklasse")]
		public virtual string Filterklasse
		{
			get
			{
				return GetStringValue((int)Column.Filterklasse);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Filterflaeche")]
		public virtual decimal Filterflaeche
		{
			get
			{
				// Filterflaeche and Gewicht are read as decimal rather than double.
				return GetNonNullableValue<decimal>((int)Column.Filterflaeche);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Taschenzahl")]
		public virtual int? Taschenzahl
		{
			get
			{
				return GetNullableValue<int>((int)Column.Taschenzahl);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Gewicht")]
		public virtual decimal Gewicht
		{
			get
			{
				return GetNonNullableValue<decimal>((int)Column.Gewicht);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("ModifikatorBreite")]
		public virtual double? ModifikatorBreite
		{
			get
			{
				return GetNullableValue<double>((int)Column.ModifikatorBreite);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("ModifikatorHoehe")]
		public virtual double? ModifikatorHoehe
		{
			get
			{
				return GetNullableValue<double>((int)Column.ModifikatorHoehe);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Faktor")]
		public virtual double? Faktor
		{
			get
			{
				return GetNullableValue<double>((int)Column.Faktor);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("PolynomTyp")]
		public virtual string PolynomTyp
		{
			get
			{
				// Read with GetStringValue, unlike the Energieklasse and Filterpaket strings that
				// follow, which use GetNullOrStringValue.
				return GetStringValue((int)Column.PolynomTyp);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Energieklasse")]
		public virtual string Energieklasse
		{
			get
			{
				return GetNullOrStringValue((int)Column.Energieklasse);
			}
			set
			{
			}
		}

		[global::System.ComponentModel.DisplayName("Filterpaket")]
		public virtual string Filterpaket
		{
			get
			{
				return GetNullOrStringValue((int)Column.Filterpaket);
			}
			set
			{
			}
		}

		#region Commands
		/// <summary>
		/// All 23 Column names, through Filterpaket_Sync at position 22, go into the select list.
		/// Each must therefore exist as a column in [dbo].[Filter_Media] for the query to run.
		/// </summary>
		private static string sql = string.Format(@"select {0} from [dbo].[Filter_Media]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<Filter_MediaLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<Filter_MediaLegacy>(sql, cn);
		}

		internal static DataCollection<Filter_MediaLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended directly after the table name.
			return new DataCollection<Filter_MediaLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Member names and values drive both the select list and every getter in this class.
		/// Because the getters use casts, changing a value needs no edit to the properties.
		/// </summary>
		public enum Column : int
		{
			Serie = 0,
			Variante = 1,
			Abmessung = 2,
			Laenge = 3,
			Durchmesser = 4,
			FT = 5,
			Volumenstrom = 6,
			Anstroemgeschwindigkeit = 7,
			VMin = 8,
			VMax = 9,
			Filterklasse = 10,
			Filterflaeche = 11,
			Taschenzahl = 12,
			Gewicht = 13,
			ModifikatorBreite = 14,
			ModifikatorHoehe = 15,
			Faktor = 16,
			PolynomTyp = 17,
			Energieklasse = 18,
			Filterpaket = 19,
			Variante_Sync = 20,
			FT_Sync = 21,
			Filterpaket_Sync = 22,
		}
		#endregion
	}
}
