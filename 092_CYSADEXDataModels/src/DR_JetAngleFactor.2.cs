/*
 * Maps the DR_JetAngleFactor table through EF Core, forwarding each overridden property to
 * DR_JetAngleFactorLegacy and adding only table, key and display-name attributes.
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
	[Table("DR_JetAngleFactor")]
    public class DR_JetAngleFactor : DR_JetAngleFactorLegacy
    {
		
		/// <summary>
		/// JetRow is the primary key, so each jet row value identifies one entity, which carries a
		/// single Factor, DiameterMax and Valid flag.
		/// </summary>
		[Key]
		[DisplayName("JetRow")]
		public override int JetRow
		{
			get { return base.JetRow; }
			set { base.JetRow = value; }
		} 
		
		[DisplayName("Factor")]
		public override int Factor
		{
			get { return base.Factor; }
			set { base.Factor = value; }
		} 
		
		[DisplayName("DiameterMax")]
		public override int DiameterMax
		{
			get { return base.DiameterMax; }
			set { base.DiameterMax = value; }
		} 
		
		[DisplayName("Valid")]
		public override bool Valid
		{
			get { return base.Valid; }
			set { base.Valid = value; }
		} 
		
	}
}
