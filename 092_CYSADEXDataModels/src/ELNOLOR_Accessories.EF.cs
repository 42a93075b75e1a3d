using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("ELNOLOR_Accessories")]
    public partial class ELNOLOR_Accessories : ELNOLOR_AccessoriesLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property identifier in the schema.
		///</summary>
		[DisplayName("identifier")]
		public override string identifier
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property type in the schema.
		///</summary>
		[DisplayName("type")]
		public override string type
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property name in the schema.
		///</summary>
		[DisplayName("name")]
		public override string name
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Comment in the schema.
		///</summary>
		[DisplayName("Comment")]
		public override string Comment
		{
			get;
			set;
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		[DisplayName("sort")]
		public override string sort
		{
			// This string is derived from SortField: null stays null, and any other value becomes
			// its ToString, so 12 becomes "12". There is no setter, so write the value through
			// SortField.
			get
			{
				return SortField == null ? null : SortField.ToString();
			}
		}

		///<summary>
		/// There are no comments for Property main_type in the schema.
		///</summary>
		[DisplayName("main_type")]
		public override string main_type
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property sub_type in the schema.
		///</summary>
		[DisplayName("sub_type")]
		public override string sub_type
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property display_name in the schema.
		///</summary>
		[DisplayName("display_name")]
		public override string display_name
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property space_consuming_in_controlbox in the schema.
		///</summary>
		[DisplayName("space_consuming_in_controlbox")]
		public override string space_consuming_in_controlbox
		{
			get;
			set;
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		[DisplayName("space_in_r")]
		public override string space_in_r
		{
			// This follows the same pattern as sort: a SpaceInRField of 3 gives "3", and null
			// gives null.
			get
			{
				return SpaceInRField == null ? null : SpaceInRField.ToString();
			}
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		[DisplayName("space_in_k")]
		public override string space_in_k
		{
			get
			{
				return SpaceInKField == null ? null : SpaceInKField.ToString();
			}
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		[DisplayName("count_relay")]
		public override string count_relay
		{
			get
			{
				return CountRelayField == null ? null : CountRelayField.ToString();
			}
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		[DisplayName("display_relevant")]
		public override string display_relevant
		{
			// DisplayRelevantField is a bool?, so this gives "True" or "False" (from
			// bool.ToString), not "1" or "0". It gives null when the field is unset.
			get
			{
				return DisplayRelevantField == null ? null : DisplayRelevantField.ToString();
			}
		}

		///<summary>
		/// There are no comments for Property additional_text in the schema.
		///</summary>
		[DisplayName("additional_text")]
		public override string additional_text
		{
			get;
			set;
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		public override string space_reserve
		{
			get
			{
				return SpaceReserveField == null ? null : SpaceReserveField.ToString();
			}
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		public override string net_space_in_r
		{
			get
			{
				return NetSpaceInRField == null ? null : NetSpaceInRField.ToString();
			}
		}

		/// <summary>
		/// This field is a calculated property.
		/// </summary>
		[NotMapped]
		public override string net_space_in_k
		{
			get
			{
				return NetSpaceInKField == null ? null : NetSpaceInKField.ToString();
			}
		}
		#endregion
		#region AssociationProperty
		/// <summary>
		/// The real column named "sort" is mapped here through the Column attribute. The string
		/// property sort above is NotMapped, so the two do not both claim one column. Edits go
		/// through these nullable int properties.
		/// </summary>
		[Column("sort")]
		public virtual int? SortField
		{
			get;
			set;
		}

		[Column("space_in_r")]
		public virtual int? SpaceInRField
		{
			get;
			set;
		}

		[Column("space_in_k")]
		public virtual int? SpaceInKField
		{
			get;
			set;
		}

		[Column("count_relay")]
		public virtual int? CountRelayField
		{
			get;
			set;
		}

		/// <summary>
		/// Because this is a bool?, the column can stay NULL, and the display_relevant string then
		/// reports null rather than "False".
		/// </summary>
		[Column("display_relevant")]
		public virtual bool? DisplayRelevantField
		{
			get;
			set;
		}

		[Column("space_reserve")]
		public virtual int? SpaceReserveField
		{
			get;
			set;
		}

		[Column("net_space_in_r")]
		public virtual int? NetSpaceInRField
		{
			get;
			set;
		}

		[Column("net_space_in_k")]
		public virtual int? NetSpaceInKField
		{
			get;
			set;
		}
		#endregion
		#region PrimitivePropertyId

		///<summary>
		/// There are no comments for Id in the schema.
		///</summary>
		[Key]
		public int Id
		{
			// Id is the key for this table. It is declared without override, unlike the text
			// columns above.
			get;
			set;
		}

		#endregion
    }
}
