/*
 * Maps rows of dbo.OrdercodeOptions to read-only objects whose properties read columns by
 * position. The positions come from the Column enum, and the same enum's names form the select
 * list, so the two stay in step as long as values run from 0 with no gaps. Text columns are read
 * with GetStringValue or GetNullOrStringValue; flags are non-nullable bools, version bounds are
 * decimals and counts are ints. Queries go through the two GetList overloads or through GetByKey.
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
  /// One row of OrdercodeOptions; unlike the order code option and part models it has no *Resolved
  /// fallback properties.
  /// </summary>
  public class OrdercodeOptionsLegacy : DataCollectionItem
  {
		[EditorBrowsable(EditorBrowsableState.Never)]
    public OrdercodeOptionsLegacy() { }

		/// <summary>
		/// The reader goes to DataCollectionItem, which the getters below read from using Column
		/// positions.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public OrdercodeOptionsLegacy(IDataReader rdr) : base(rdr) { }

		[DisplayName("Id")]
		public virtual int Id {
		  // Id is the key that GetByKey filters on.
		  get { return GetNonNullableValue<int>((int)Column.Id); }
			set { /* nothing yet */ }

		}

    [DisplayName("Serie")]
		public virtual string Serie {
		  get { return GetStringValue((int)Column.Serie); }
			set { /* nothing yet */ }

		}

    [DisplayName("Valid")]
		public virtual bool Valid {
		  get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set { /* nothing yet */ }

		}

    [DisplayName("FromVersion")]
		public virtual decimal FromVersion {
		  // FromVersion and ToVersion are read as non-nullable decimals, so the helper's handling
		  // of a NULL in these columns decides what callers receive.
		  get { return GetNonNullableValue<decimal>((int)Column.FromVersion); }
			set { /* nothing yet */ }

		}

    [DisplayName("ToVersion")]
		public virtual decimal ToVersion {
		  get { return GetNonNullableValue<decimal>((int)Column.ToVersion); }
			set { /* nothing yet */ }

		}

    [DisplayName("Produktgruppe")]
		public virtual string Produktgruppe {
		  get { return GetNullOrStringValue((int)Column.Produktgruppe); }
			set { /* nothing yet */ }

		}

    [DisplayName("SerieLong")]
		public virtual string SerieLong {
		  get { return GetNullOrStringValue((int)Column.SerieLong); }
			set { /* nothing yet */ }

		}

    [DisplayName("Type")]
		public virtual string Type {
		  get { return GetStringValue((int)Column.Type); }
			set { /* nothing yet */ }

		}

    [DisplayName("Number")]
		public virtual int Number {
		  // Number is a non-nullable int read from position 8.
		  get { return GetNonNullableValue<int>((int)Column.Number); }
			set { /* nothing yet */ }

		}

    [DisplayName("WizardRelevant")]
		public virtual bool WizardRelevant {
		  get { return GetNonNullableValue<bool>((int)Column.WizardRelevant); }
			set { /* nothing yet */ }

		}

    [DisplayName("Control")]
		public virtual string Control {
		  get { return GetStringValue((int)Column.Control); }
			set { /* nothing yet */ }

		}

    [DisplayName("Titel")]
		public virtual string Titel {
		  get { return GetNullOrStringValue((int)Column.Titel); }
			set { /* nothing yet */ }

		}

    [DisplayName("Options")]
		public virtual string Options {
		  get { return GetNullOrStringValue((int)Column.Options); }
			set { /* nothing yet */ }

		}

    [DisplayName("OptionText")]
		public virtual string OptionText {
		  get { return GetNullOrStringValue((int)Column.OptionText); }
			set { /* nothing yet */ }

		}

    [DisplayName("OptionFlags")]
		public virtual string OptionFlags {
		  get { return GetNullOrStringValue((int)Column.OptionFlags); }
			set { /* nothing yet */ }

		}

    [DisplayName("Range")]
		public virtual string Range {
		  get { return GetNullOrStringValue((int)Column.Range); }
			set { /* nothing yet */ }

		}

    [DisplayName("RestrictionPart")]
		public virtual string RestrictionPart {
		  get { return GetNullOrStringValue((int)Column.RestrictionPart); }
			set { /* nothing yet */ }

		}

    [DisplayName("Restriction")]
		public virtual string Restriction {
		  get { return GetNullOrStringValue((int)Column.Restriction); }
			set { /* nothing yet */ }

		}

    [DisplayName("RulePart")]
		public virtual string RulePart {
		  get { return GetNullOrStringValue((int)Column.RulePart); }
			set { /* nothing yet */ }

		}

    [DisplayName("RuleOption")]
		public virtual string RuleOption {
		  get { return GetNullOrStringValue((int)Column.RuleOption); }
			set { /* nothing yet */ }

		}

    [DisplayName("RuleOptionText")]
		public virtual string RuleOptionText {
		  get { return GetNullOrStringValue((int)Column.RuleOptionText); }
			set { /* nothing yet */ }

		}

    [DisplayName("LookPart")]
		public virtual string LookPart {
		  get { return GetNullOrStringValue((int)Column.LookPart); }
			set { /* nothing yet */ }

		}

    [DisplayName("BadValue")]
		public virtual string BadValue {
		  get { return GetNullOrStringValue((int)Column.BadValue); }
			set { /* nothing yet */ }

		}

    [DisplayName("GoodValue")]
		public virtual string GoodValue {
		  get { return GetNullOrStringValue((int)Column.GoodValue); }
			set { /* nothing yet */ }

		}

    [DisplayName("RulesBadGoodText")]
		public virtual string RulesBadGoodText {
		  get { return GetNullOrStringValue((int)Column.RulesBadGoodText); }
			set { /* nothing yet */ }

		}

    [DisplayName("Attribute")]
    [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		public virtual string Attribute {
		  get { return GetNullOrStringValue((int)Column.Attribute); }
			set { /* nothing yet */ }

		}

    [DisplayName("Part")]
		public virtual string Part {
		  get { return GetNullOrStringValue((int)Column.Part); }
			set { /* nothing yet */ }

		}

    [DisplayName("SI_Enum")]
		public virtual string SI_Enum {
		  // SI_Enum is read as text from position 27, like the other string columns in this class.
		  get { return GetNullOrStringValue((int)Column.SI_Enum); }
			set { /* nothing yet */ }

		}

    /// <summary>
    /// Every Column name, in value order, becomes a selected column, so the query returns 29
    /// columns with positions 0 through 28.
    /// </summary>
    private static string sql = string.Format("select {0} from [dbo].[OrdercodeOptions]", string.Join(", ", Enum.GetNames(typeof(Column))));
    /// <summary>
    /// The names double as database column names and as positions; inserting a name mid-list would
    /// shift every later position and make the getters read the wrong columns.
    /// </summary>
    public enum Column
    {
			Id = 0,
			Serie = 1,
			Valid = 2,
			FromVersion = 3,
			ToVersion = 4,
			Produktgruppe = 5,
			SerieLong = 6,
			Type = 7,
			Number = 8,
			WizardRelevant = 9,
			Control = 10,
			Titel = 11,
			Options = 12,
			OptionText = 13,
			OptionFlags = 14,
			Range = 15,
			RestrictionPart = 16,
			Restriction = 17,
			RulePart = 18,
			RuleOption = 19,
			RuleOptionText = 20,
			LookPart = 21,
			BadValue = 22,
			GoodValue = 23,
			RulesBadGoodText = 24,
			Attribute = 25,
			Part = 26,
			SI_Enum = 27,
			Articlesubitem = 28,
    }

    internal static DataCollection<OrdercodeOptionsLegacy> GetList(DbConnection cn)
    {
      return new DataCollection<OrdercodeOptionsLegacy>(sql, cn);
    }

    internal static DataCollection<OrdercodeOptionsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
    {
      // The condition is concatenated with no separator in between, so ToQuery's result must start
      // with whitespace.
      return new DataCollection<OrdercodeOptionsLegacy>(sql + whereCondition.ToQuery(), cn);
    }

		internal static OrdercodeOptionsLegacy GetByKey(int id, DbConnection cn)
		{
			// Filters on Id through an AndCondition holding one EqualCondition; an empty result
			// makes LINQ's First throw, and extra matches are ignored.
			return GetList(new AndCondition(
					new EqualCondition(Column.Id, id)
				), cn).First();
		}

  }
}
