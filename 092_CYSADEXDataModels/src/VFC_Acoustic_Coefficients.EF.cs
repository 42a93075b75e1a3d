using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Acoustic_Coefficients")]
    public partial class VFC_Acoustic_Coefficients : VFC_Acoustic_CoefficientsLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Acoustic_Key in the schema.
		///</summary>
		[Key]
		[DisplayName("Acoustic_Key")]
		public override string Acoustic_Key
		{
			// Rows are keyed by the text Acoustic_Key rather than a number, so a lookup must match
			// the key exactly, including its case wherever the database collation is case
			// sensitive.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F0063 in the schema.
		///</summary>
		[DisplayName("F0063")]
		public override double? F0063
		{
			// The F columns follow the octave bands from 63 Hz to 8 kHz. They are nullable
			// doubles, so a band may have no value, and callers must handle null rather than treat
			// it as zero.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F0125 in the schema.
		///</summary>
		[DisplayName("F0125")]
		public override double? F0125
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F0250 in the schema.
		///</summary>
		[DisplayName("F0250")]
		public override double? F0250
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F0500 in the schema.
		///</summary>
		[DisplayName("F0500")]
		public override double? F0500
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F1000 in the schema.
		///</summary>
		[DisplayName("F1000")]
		public override double? F1000
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F2000 in the schema.
		///</summary>
		[DisplayName("F2000")]
		public override double? F2000
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F4000 in the schema.
		///</summary>
		[DisplayName("F4000")]
		public override double? F4000
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property F8000 in the schema.
		///</summary>
		[DisplayName("F8000")]
		public override double? F8000
		{
			get;
			set;
		}
		#endregion
    }
}
