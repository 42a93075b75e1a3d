/*
 * Maps rows of dbo.OrderCodePart to read-only objects using the same pattern as the other legacy
 * models. A select list is generated from the Column enum, and each property reads the value at
 * the position that enum assigns. StateResolved and SeparatorResolved supply fallbacks for NULL or
 * blank columns. GetList can add a condition to the query, and GetByKey narrows it to one
 * OrderCodePartID.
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
  public class OrderCodePartLegacy : DataCollectionItem
  {
    public virtual string StateResolved
		{
			get 
			{
				// A null, empty or whitespace State becomes "RelevantChangeable"; any other text
				// is passed through unchanged.
				if (string.IsNullOrWhiteSpace(State)) return "RelevantChangeable";

        return State;
			}
		}

		public virtual int SeparatorResolved
		{
			get 
			{
				// The fallback is 1 here rather than the 2 used by OrderCodeOptionLegacy; NULL
				// gives 1 and 3 gives 3.
				return SeparatorID.GetValueOrDefault(1);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
    public OrderCodePartLegacy() { }

		[EditorBrowsable(EditorBrowsableState.Never)]
    public OrderCodePartLegacy(IDataReader rdr) : base(rdr) { }

		[DisplayName("OrderCodePartID")]
		public virtual int OrderCodePartID {
		  get { return GetNonNullableValue<int>((int)Column.OrderCodePartID); }
			set { /* nothing yet */ }

		}

		[DisplayName("PartTypeID")]
    [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		public virtual int? PartTypeID {
		  get { return GetNullableValue<int>((int)Column.PartTypeID); }
			set { /* nothing yet */ }

		}

    [DisplayName("OrderCodeID")]
		public virtual int? OrderCodeID {
		  get { return GetNullableValue<int>((int)Column.OrderCodeID); }
			set { /* nothing yet */ }

		}

    [DisplayName("SeparatorID")]
		public virtual int? SeparatorID {
		  get { return GetNullableValue<int>((int)Column.SeparatorID); }
			set { /* nothing yet */ }

		}

    [DisplayName("PartInfo")]
		public virtual string PartInfo {
		  get { return GetNullOrStringValue((int)Column.PartInfo); }
			set { /* nothing yet */ }

		}

    [DisplayName("PartIndex")]
		public virtual int PartIndex {
		  get { return GetNonNullableValue<int>((int)Column.PartIndex); }
			set { /* nothing yet */ }

		}

    [DisplayName("PartKey")]
		public virtual string PartKey {
		  get { return GetNullOrStringValue((int)Column.PartKey); }
			set { /* nothing yet */ }

		}

    [DisplayName("Comment")]
		public virtual string Comment {
		  get { return GetNullOrStringValue((int)Column.Comment); }
			set { /* nothing yet */ }

		}

    [DisplayName("Title")]
		public virtual string Title {
		  get { return GetStringValue((int)Column.Title); }
			set { /* nothing yet */ }

		}

    [DisplayName("State")]
		public virtual string State {
		  get { return GetNullOrStringValue((int)Column.State); }
			set { /* nothing yet */ }

		}

    [DisplayName("GenConvRelevant")]
		public virtual bool GenConvRelevant {
		  get { return GetNonNullableValue<bool>((int)Column.GenConvRelevant); }
			set { /* nothing yet */ }

		}

    /// <summary>
    /// Enum.GetNames orders by value, so the eleven names produce a select list whose positions 0
    /// to 10 match the indexes used by the getters.
    /// </summary>
    private static string sql = string.Format("select {0} from [dbo].[OrderCodePart]", string.Join(", ", Enum.GetNames(typeof(Column))));
    public enum Column
    {
			OrderCodePartID = 0,
			PartTypeID = 1,
			OrderCodeID = 2,
			SeparatorID = 3,
			PartInfo = 4,
			PartIndex = 5,
			PartKey = 6,
			Comment = 7,
			Title = 8,
			State = 9,
			GenConvRelevant = 10,
    }

    internal static DataCollection<OrderCodePartLegacy> GetList(DbConnection cn)
    {
      return new DataCollection<OrderCodePartLegacy>(sql, cn);
    }

    internal static DataCollection<OrderCodePartLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
    {
      // ToQuery's text is appended directly after the table name, so it has to bring its own
      // leading whitespace.
      return new DataCollection<OrderCodePartLegacy>(sql + whereCondition.ToQuery(), cn);
    }

		internal static OrderCodePartLegacy GetByKey(int orderCodePartID, DbConnection cn)
		{
			// A single equality inside AndCondition; First picks the first matching row and, as
			// LINQ's First, throws when none match.
			return GetList(new AndCondition(
					new EqualCondition(Column.OrderCodePartID, orderCodePartID)
				), cn).First();
		}

  }
}
