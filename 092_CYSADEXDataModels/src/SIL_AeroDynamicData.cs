/*
 * Entity for table SIL_AeroDynamicData, holding a database-generated Id, Serie and MarketArea
 * text, a Valid flag and required integer Thickness, Width and Length. The six Double? columns
 * from a1 to ZetaFactor may each be null, so readers must handle missing values while the
 * dimensions are always present.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("SIL_AeroDynamicData")]
	public class SIL_AeroDynamicData : SIL_AeroDynamicDataLegacy
	{
		[Key]
		[DatabaseGenerated(DatabaseGeneratedOption.Identity)]
		[DisplayName("Id")]
		public override Int32 Id { get; set; }
		[DisplayName("Serie")]
		public override String Serie { get; set; }
		[DisplayName("MarketArea")]
		public override String MarketArea { get; set; }
		[DisplayName("Valid")]
		public override Boolean Valid { get; set; }
		[DisplayName("Thickness")]
		public override Int32 Thickness { get; set; }
		[DisplayName("Width")]
		public override Int32 Width { get; set; }
		[DisplayName("Length")]
		public override Int32 Length { get; set; }
		/// <summary>
		/// Every property from here to the end is Double?, which Entity Framework maps to a
		/// nullable column.
		/// </summary>
		[DisplayName("a1")]
		public override Double? a1 { get; set; }
		[DisplayName("a2")]
		public override Double? a2 { get; set; }
		[DisplayName("b1")]
		public override Double? b1 { get; set; }
		[DisplayName("b2")]
		public override Double? b2 { get; set; }
		[DisplayName("Zeta")]
		public override Double? Zeta { get; set; }
		[DisplayName("ZetaFactor")]
		public override Double? ZetaFactor { get; set; }
	}
}
