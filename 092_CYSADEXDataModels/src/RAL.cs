/*
 * Maps the RAL table, holding for each Number and Marketarea two sets of integer R, G and B values
 * plus the doubles Alpha and GlossLevel.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("RAL")]
	public class RAL : RALLegacy
	{
		[DisplayName("Number")]
		public override string Number { get; set; }

		[DisplayName("Marketarea")]
		public override string Marketarea { get; set; }

		/// <summary>
		/// The sRGB_ and Triniton_ channel values are plain ints, and no attribute here limits them
		/// to a range.
		/// </summary>
		[DisplayName("sRGB_R")]
		public override int sRGB_R { get; set; }

		[DisplayName("sRGB_G")]
		public override int sRGB_G { get; set; }

		[DisplayName("sRGB_B")]
		public override int sRGB_B { get; set; }

		[DisplayName("Triniton_R")]
		public override int Triniton_R { get; set; }

		[DisplayName("Triniton_G")]
		public override int Triniton_G { get; set; }

		[DisplayName("Triniton_B")]
		public override int Triniton_B { get; set; }

		/// <summary>
		/// Alpha and GlossLevel are doubles, unlike the integer channel values.
		/// </summary>
		[DisplayName("Alpha")]
		public override double Alpha { get; set; }

		[DisplayName("GlossLevel")]
		public override double GlossLevel { get; set; }
	}
}
