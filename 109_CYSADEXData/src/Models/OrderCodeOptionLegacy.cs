/*
 * Maps rows of the OrderCodeOption table to read-only objects, with each property read from the
 * current row by column position. The static query text lists every name of the nested Column enum
 * in declaration order. Because of that, each enum value equals its column's position in the
 * result set, and the getters rely on this match. The GetList overloads and GetByKey all start
 * from that single query, optionally followed by a condition. A few *Resolved properties add
 * fallback values on top of the raw nullable columns.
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
  /// One row of OrderCodeOption; DataCollection&lt;OrderCodeOptionLegacy&gt; builds these from the
  /// query text defined further down.
  /// </summary>
  public class OrderCodeOptionLegacy : DataCollectionItem
  {
    /// <summary>
    /// An empty or whitespace-only State is treated as "RelevantChangeable", so callers never see
    /// null here; for example, a State of "  " yields "RelevantChangeable", while "Fixed" is
    /// returned unchanged.
    /// </summary>
    public virtual string StateResolved
		{
			get 
			{
				if (string.IsNullOrWhiteSpace(State)) return "RelevantChangeable";

        return State;
			}
		}

		/// <summary>
		/// Turns a NULL OptionTypeID into 0, so a value of 5 gives 5 and NULL gives 0.
		/// </summary>
		public virtual int OptionTypeResolved
		{
			get 
			{
				return OptionTypeID.GetValueOrDefault(0);
			}
		}

		/// <summary>
		/// The fallback here is 2, unlike OrderCodePartLegacy.SeparatorResolved, which falls back
		/// to 1; NULL gives 2 and 7 gives 7.
		/// </summary>
		public virtual int SeparatorResolved
		{
			get 
			{
				return SeparatorID.GetValueOrDefault(2);
			}
		}
		
		/// <summary>
		/// Unlike the other *Resolved members this one is not virtual, so derived types cannot
		/// override it; a NULL VdiRecordType gives 0.
		/// </summary>
		public int VDIRecordResolved
    {
      get
      {
        return VdiRecordType.GetValueOrDefault(0);
      }
    }

		[EditorBrowsable(EditorBrowsableState.Never)]
    public OrderCodeOptionLegacy() { }

		/// <summary>
		/// Passes the reader to DataCollectionItem, whose value helpers every property below calls
		/// with a Column position.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public OrderCodeOptionLegacy(IDataReader rdr) : base(rdr) { }

		[DisplayName("OrderCodeOptionID")]
		public virtual int OrderCodeOptionID {
		  get { return GetNonNullableValue<int>((int)Column.OrderCodeOptionID); }
			set { /* nothing yet */ }

		}

    [DisplayName("OptionTypeID")]
		public virtual int? OptionTypeID {
		  get { return GetNullableValue<int>((int)Column.OptionTypeID); }
			set { /* nothing yet */ }

		}

    [DisplayName("OrderCodePartID")]
		public virtual int? OrderCodePartID {
		  get { return GetNullableValue<int>((int)Column.OrderCodePartID); }
			set { /* nothing yet */ }

		}

    [DisplayName("SeparatorID")]
		public virtual int? SeparatorID {
		  get { return GetNullableValue<int>((int)Column.SeparatorID); }
			set { /* nothing yet */ }

		}

    [DisplayName("Valid")]
		public virtual bool Valid {
		  get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set { /* nothing yet */ }

		}

    [DisplayName("Title")]
		public virtual string Title {
		  get { return GetStringValue((int)Column.Title); }
			set { /* nothing yet */ }

		}

    [DisplayName("OptionIndex")]
		public virtual int OptionIndex {
		  get { return GetNonNullableValue<int>((int)Column.OptionIndex); }
			set { /* nothing yet */ }

		}

    [DisplayName("RangeID")]
		public virtual int? RangeID {
		  get { return GetNullableValue<int>((int)Column.RangeID); }
			set { /* nothing yet */ }

		}

    [DisplayName("OptionKey")]
		public virtual string OptionKey {
		  get { return GetNullOrStringValue((int)Column.OptionKey); }
			set { /* nothing yet */ }

		}

    [DisplayName("ControlInfo")]
		public virtual string ControlInfo {
		  get { return GetNullOrStringValue((int)Column.ControlInfo); }
			set { /* nothing yet */ }

		}

    [DisplayName("ControlInfoTitle")]
		public virtual string ControlInfoTitle {
		  get { return GetNullOrStringValue((int)Column.ControlInfoTitle); }
			set { /* nothing yet */ }

		}

    [DisplayName("Comment")]
		public virtual string Comment {
		  get { return GetNullOrStringValue((int)Column.Comment); }
			set { /* nothing yet */ }

		}

    [DisplayName("State")]
		public virtual string State {
		  get { return GetNullOrStringValue((int)Column.State); }
			set { /* nothing yet */ }

		}

    [DisplayName("OptionUnitFormat")]
		public virtual string OptionUnitFormat {
		  get { return GetNullOrStringValue((int)Column.OptionUnitFormat); }
			set { /* nothing yet */ }

		}

    [DisplayName("GenConvRelevant")]
		public virtual bool GenConvRelevant {
		  get { return GetNonNullableValue<bool>((int)Column.GenConvRelevant); }
			set { /* nothing yet */ }

		}

    [DisplayName("ControlInfoSettings")]
		public virtual string ControlInfoSettings {
		  get { return GetNullOrStringValue((int)Column.ControlInfoSettings); }
			set { /* nothing yet */ }

		}
    
    [DisplayName("VdiRecordType")]
    public virtual int? VdiRecordType {
      get { return GetNullableValue<int>((int)Column.VdiRecordType); }
      set { /* nothing yet */ }

    }
    
    [DisplayName("VdiIsColor")]
    public virtual bool VdiIsColor {
      get { return GetNonNullableValue<bool>((int)Column.VdiIsColor); }
      set { /* nothing yet */ }

    }
    
    [DisplayName("700Relevant")]
    public virtual bool Vdi700Relevant {
      get { return GetNonNullableValue<bool>((int)Column.Vdi700Relevant); }
      set { /* nothing yet */ }

    }
    
    [DisplayName("CheckboxGroupId")]
    public virtual string CheckboxGroupId {
      get { return GetNullOrStringValue((int)Column.CheckboxGroupId); }
      set { /* nothing yet */ }

    }

    /// <summary>
    /// Built once when the type is initialised; Enum.GetNames returns names ordered by value, so
    /// the select list order matches the Column values 0 through 19.
    /// </summary>
    private static string sql = string.Format("select {0} from [OrderCodeOption]", string.Join(", ", Enum.GetNames(typeof(Column))));
    /// <summary>
    /// Each name is placed into the SQL as written, so it must equal the database column name, and
    /// a new column needs the next value plus a property that reads it.
    /// </summary>
    public enum Column
    {
			OrderCodeOptionID = 0,
			OptionTypeID = 1,
			OrderCodePartID = 2,
			SeparatorID = 3,
			Valid = 4,
			Title = 5,
			OptionIndex = 6,
			RangeID = 7,
			OptionKey = 8,
			ControlInfo = 9,
			ControlInfoTitle = 10,
			Comment = 11,
			State = 12,
			OptionUnitFormat = 13,
			GenConvRelevant = 14,
			ControlInfoSettings = 15,
			VdiRecordType = 16,
			VdiIsColor = 17,
			Vdi700Relevant = 18,
			CheckboxGroupId = 19, 
    }

    internal static DataCollection<OrderCodeOptionLegacy> GetList(DbConnection cn)
    {
      return new DataCollection<OrderCodeOptionLegacy>(sql, cn);
    }

    /// <summary>
    /// The condition text is joined straight onto the table name with no separator added here, so
    /// ToQuery's output must begin with its own space and keyword.
    /// </summary>
    internal static DataCollection<OrderCodeOptionLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
    {
      return new DataCollection<OrderCodeOptionLegacy>(sql + whereCondition.ToQuery(), cn);
    }

		/// <summary>
		/// Wraps one equality on OrderCodeOptionID in an AndCondition; if several rows match only
		/// the first is returned, and with LINQ's First an empty result throws instead of returning
		/// null.
		/// </summary>
		internal static OrderCodeOptionLegacy GetByKey(int orderCodeOptionID, DbConnection cn)
		{
			return GetList(new AndCondition(
					new EqualCondition(Column.OrderCodeOptionID, orderCodeOptionID)
				), cn).First();
		}

  }
}
