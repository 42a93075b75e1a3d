using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Options")]
    public partial class VFC_Options : VFC_OptionsLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Series in the schema.
		///</summary>
		[DisplayName("Series")]
		public override string Series
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Valid in the schema.
		///</summary>
		[DisplayName("Valid")]
		public override bool Valid
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Flag in the schema.
		///</summary>
		[DisplayName("Flag")]
		public override string Flag
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Sequence in the schema.
		///</summary>
		[DisplayName("Sequence")]
		public override int Sequence
		{
			// Sequence is a non-nullable int, so every option has a position. This model does not
			// decide the order between options that share the same value.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Label in the schema.
		///</summary>
		[DisplayName("Label")]
		public override string Label
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Displaytext in the schema.
		///</summary>
		[DisplayName("Displaytext")]
		public override string Displaytext
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Code in the schema.
		///</summary>
		[DisplayName("Code")]
		public override string Code
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property PreviousCode in the schema.
		///</summary>
		[DisplayName("PreviousCode")]
		public override string PreviousCode
		{
			// PreviousCode holds a code as text, while Successor is only a flag, so neither can be
			// derived from the other.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Selection in the schema.
		///</summary>
		[DisplayName("Selection")]
		public override string Selection
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Successor in the schema.
		///</summary>
		[DisplayName("Successor")]
		public override bool Successor
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Visible in the schema.
		///</summary>
		[DisplayName("Visible")]
		public override bool? Visible
		{
			// Visible is a bool? while Valid and Successor are plain bools, so callers must decide
			// how a null visibility is treated.
			get;
			set;
		}
		#endregion
    }
}
