/*
 * Maps XCube_HeaterCooler_Valve rows by overriding the Legacy base's two string members.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("XCube_HeaterCooler_Valve")]
	public class XCube_HeaterCooler_Valve:XCube_HeaterCooler_ValveLegacy
	{
		/// <summary>
		/// By convention a string key is not database-generated, so callers must set it before
		/// insert.
		/// </summary>
		[Key]
		[DisplayName("HeaterCoolerOrderCode")]
		public override string HeaterCoolerOrderCode { get; set; }

		[DisplayName("ValveSignature")]
		public override string ValveSignature { get; set; }
	}
}
