using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_DefaultComponentFilter")]
    public partial class VFC_DefaultComponentFilter : VFC_DefaultComponentFilterLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Series in the schema.
		///</summary>
		[DisplayName("Series")]
		public override string Series
		{
			// Each row gives, for one Series, a ControlComponent together with up to six option
			// values.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property ControlComponent in the schema.
		///</summary>
		[DisplayName("ControlComponent")]
		public override string ControlComponent
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option1 in the schema.
		///</summary>
		[DisplayName("Option1")]
		public override int Option1
		{
			// Option1 is required, while Option2 to Option6 are nullable, so a row always names at
			// least one option and may leave the rest empty. A null means no value, not option 0.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option2 in the schema.
		///</summary>
		[DisplayName("Option2")]
		public override int? Option2
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option3 in the schema.
		///</summary>
		[DisplayName("Option3")]
		public override int? Option3
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option4 in the schema.
		///</summary>
		[DisplayName("Option4")]
		public override int? Option4
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option5 in the schema.
		///</summary>
		[DisplayName("Option5")]
		public override int? Option5
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option6 in the schema.
		///</summary>
		[DisplayName("Option6")]
		public override int? Option6
		{
			get;
			set;
		}
		#endregion
    }
}
