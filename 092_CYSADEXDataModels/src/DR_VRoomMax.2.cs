/*
 * Maps the DR_VRoomMax table, which holds one VRoom_MAX double per Diameter, forwarding both
 * properties to DR_VRoomMaxLegacy.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.Validation;

namespace CYSADEX.Data.Models
{
	[Table("DR_VRoomMax")]
    public class DR_VRoomMax : DR_VRoomMaxLegacy
    {
		
		/// <summary>
		/// Diameter is the key, so a lookup by diameter finds at most one maximum.
		/// </summary>
		[Key]
		[DisplayName("Diameter")]
		public override int Diameter
		{
			get { return base.Diameter; }
			set { base.Diameter = value; }
		} 
		
		[DisplayName("VRoom_MAX")]
		public override double VRoom_MAX
		{
			get { return base.VRoom_MAX; }
			set { base.VRoom_MAX = value; }
		} 
		
	}
}
