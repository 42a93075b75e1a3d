/*
 * Maps XCube_HeaterCooler_Dimensions rows by overriding Legacy base members with DisplayName
 * attributes. Series and ParentMachine are strings, and Depth, Height, Length and Weight are
 * non-nullable ints that read 0 when unset.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("XCube_HeaterCooler_Dimensions")]
	public class XCube_HeaterCooler_Dimensions:XCube_HeaterCooler_DimensionsLegacy
	{
		[DisplayName("Series")]
		public override string Series { get; set; }

		[DisplayName("ParentMachine")]
		public override string ParentMachine { get; set; }

		[DisplayName("Depth")]
		public override int Depth { get; set; }

		[DisplayName("Height")]
		public override int Height { get; set; }

		[DisplayName("Length")]
		public override int Length { get; set; }

		[DisplayName("Weight")]
		public override int Weight { get; set; }
	}
}
