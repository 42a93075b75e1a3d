/*
 * Maps rows of Particulate_Diffusers_Data to read-only objects with one property per column. The
 * Column enum gives each column a position, and its names, in value order, also form the select
 * list, so each getter's index lines up with the result set. Dimensions and some counts are
 * non-nullable ints, several measures are nullable ints or doubles, and the rest are strings.
 * GetList returns all rows or filtered rows, and GetByKey returns the row for one Id.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Data;
using System.Data.Common;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
  /// <summary>
  /// One row of Particulate_Diffusers_Data, filled through the IDataReader constructor and read
  /// through DataCollectionItem's helpers.
  /// </summary>
  public class Particulate_Diffusers_DataLegacy : DataCollectionItem
  {
		[EditorBrowsable(EditorBrowsableState.Never)]
    public Particulate_Diffusers_DataLegacy() { }

		/// <summary>
		/// Hands the reader to the base class; every property here depends on the Column positions
		/// defined below.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public Particulate_Diffusers_DataLegacy(IDataReader rdr) : base(rdr) { }

		[DisplayName("Id")]
		public virtual int Id {
		  get { return GetNonNullableValue<int>((int)Column.Id); }
			set { /* nothing yet */ }

		}

    [DisplayName("Type")]
		public virtual string Type {
		  get { return GetStringValue((int)Column.Type); }
			set { /* nothing yet */ }

		}

    [DisplayName("Variant1")]
		public virtual string Variant1 {
		  get { return GetNullOrStringValue((int)Column.Variant1); }
			set { /* nothing yet */ }

		}

    [DisplayName("Variant2")]
		public virtual string Variant2 {
		  get { return GetNullOrStringValue((int)Column.Variant2); }
			set { /* nothing yet */ }

		}

    [DisplayName("Variant3")]
		public virtual string Variant3 {
		  get { return GetNullOrStringValue((int)Column.Variant3); }
			set { /* nothing yet */ }

		}

    [DisplayName("Diffuser")]
		public virtual string Diffuser {
		  get { return GetNullOrStringValue((int)Column.Diffuser); }
			set { /* nothing yet */ }

		}

    [DisplayName("DiffuserNominalSize")]
		public virtual string DiffuserNominalSize {
		  // DiffuserNominalSize uses GetStringValue, while Variant1 to Variant3, Diffuser and
		  // Spigot use GetNullOrStringValue.
		  get { return GetStringValue((int)Column.DiffuserNominalSize); }
			set { /* nothing yet */ }

		}

    [DisplayName("Spigot")]
		public virtual string Spigot {
		  get { return GetNullOrStringValue((int)Column.Spigot); }
			set { /* nothing yet */ }

		}

    [DisplayName("CasingHeight")]
		public virtual int? CasingHeight {
		  // CasingHeight is an int?, so a NULL column can reach callers as null, unlike Width,
		  // Height, Depth and PleatDepth.
		  get { return GetNullableValue<int>((int)Column.CasingHeight); }
			set { /* nothing yet */ }

		}

    [DisplayName("Medium")]
		public virtual string Medium {
		  get { return GetNullOrStringValue((int)Column.Medium); }
			set { /* nothing yet */ }

		}

    [DisplayName("Construction")]
		public virtual string Construction {
		  get { return GetNullOrStringValue((int)Column.Construction); }
			set { /* nothing yet */ }

		}

    [DisplayName("Width")]
		public virtual int Width {
		  // Width, Height, Depth and PleatDepth are non-nullable ints read from positions 11 to
		  // 14.
		  get { return GetNonNullableValue<int>((int)Column.Width); }
			set { /* nothing yet */ }

		}

    [DisplayName("Height")]
		public virtual int Height {
		  get { return GetNonNullableValue<int>((int)Column.Height); }
			set { /* nothing yet */ }

		}

    [DisplayName("Depth")]
		public virtual int Depth {
		  get { return GetNonNullableValue<int>((int)Column.Depth); }
			set { /* nothing yet */ }

		}

    [DisplayName("PleatDepth")]
		public virtual int PleatDepth {
		  get { return GetNonNullableValue<int>((int)Column.PleatDepth); }
			set { /* nothing yet */ }

		}

    [DisplayName("ePM")]
		public virtual int? ePM {
		  // ePM and Ei are nullable ints read from positions 15 and 16, and ePM1, ePM2_5 and ePM10
		  // follow at 17 to 19.
		  get { return GetNullableValue<int>((int)Column.ePM); }
			set { /* nothing yet */ }

		}

    [DisplayName("Ei")]
		public virtual int? Ei {
		  get { return GetNullableValue<int>((int)Column.Ei); }
			set { /* nothing yet */ }

		}

    [DisplayName("ePM1")]
		public virtual int? ePM1 {
		  get { return GetNullableValue<int>((int)Column.ePM1); }
			set { /* nothing yet */ }

		}

    [DisplayName("ePM2_5")]
		public virtual int? ePM2_5 {
		  get { return GetNullableValue<int>((int)Column.ePM2_5); }
			set { /* nothing yet */ }

		}

    [DisplayName("ePM10")]
		public virtual int? ePM10 {
		  get { return GetNullableValue<int>((int)Column.ePM10); }
			set { /* nothing yet */ }

		}

    [DisplayName("Class")]
		public virtual string Class {
		  get { return GetNullOrStringValue((int)Column.Class); }
			set { /* nothing yet */ }

		}

    [DisplayName("Vnomh")]
		public virtual int Vnomh {
		  // Vnomh and Dpinit are non-nullable ints at positions 21 and 22.
		  get { return GetNonNullableValue<int>((int)Column.Vnomh); }
			set { /* nothing yet */ }

		}

    [DisplayName("Dpinit")]
		public virtual int Dpinit {
		  get { return GetNonNullableValue<int>((int)Column.Dpinit); }
			set { /* nothing yet */ }

		}

    [DisplayName("Afm")]
		public virtual double Afm {
		  // Afm is read as a non-nullable double, while K1, K2, K3 and m that follow are nullable
		  // doubles.
		  get { return GetNonNullableValue<double>((int)Column.Afm); }
			set { /* nothing yet */ }

		}

    [DisplayName("K1")]
		public virtual double? K1 {
		  get { return GetNullableValue<double>((int)Column.K1); }
			set { /* nothing yet */ }

		}

    [DisplayName("K2")]
		public virtual double? K2 {
		  get { return GetNullableValue<double>((int)Column.K2); }
			set { /* nothing yet */ }

		}

    [DisplayName("K3")]
		public virtual double? K3 {
		  get { return GetNullableValue<double>((int)Column.K3); }
			set { /* nothing yet */ }

		}

    [DisplayName("m")]
		public virtual double? m {
		  // m is the last column, at position 27, and is read as a nullable double.
		  get { return GetNullableValue<double>((int)Column.m); }
			set { /* nothing yet */ }

		}

    /// <summary>
    /// No schema prefix is given, so the table name resolves against the connection's default
    /// schema; the 28 enum names, ordered by value, form the select list.
    /// </summary>
    private static string sql = string.Format("select {0} from [Particulate_Diffusers_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));
    /// <summary>
    /// Values must run from 0 without gaps and in the same order as the names, since each value is
    /// used as the column's index in the query result.
    /// </summary>
    public enum Column
    {
			Id = 0,
			Type = 1,
			Variant1 = 2,
			Variant2 = 3,
			Variant3 = 4,
			Diffuser = 5,
			DiffuserNominalSize = 6,
			Spigot = 7,
			CasingHeight = 8,
			Medium = 9,
			Construction = 10,
			Width = 11,
			Height = 12,
			Depth = 13,
			PleatDepth = 14,
			ePM = 15,
			Ei = 16,
			ePM1 = 17,
			ePM2_5 = 18,
			ePM10 = 19,
			Class = 20,
			Vnomh = 21,
			Dpinit = 22,
			Afm = 23,
			K1 = 24,
			K2 = 25,
			K3 = 26,
			m = 27,
    }

    internal static DataCollection<Particulate_Diffusers_DataLegacy> GetList(DbConnection cn)
    {
      return new DataCollection<Particulate_Diffusers_DataLegacy>(sql, cn);
    }

    internal static DataCollection<Particulate_Diffusers_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
    {
      // The condition text is placed directly after the table name, so ToQuery must supply its own
      // leading space.
      return new DataCollection<Particulate_Diffusers_DataLegacy>(sql + whereCondition.ToQuery(), cn);
    }

		internal static Particulate_Diffusers_DataLegacy GetByKey(int id, DbConnection cn)
		{
			// Matches a single Id; LINQ's First returns the first matching row and throws if the
			// query returns none.
			return GetList(new AndCondition(
					new EqualCondition(Column.Id, id)
				), cn).First();
		}

  }
}
