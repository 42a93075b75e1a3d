/*
 * Maps the DR_JetAngles table through EF Core. Each override forwards to DR_JetAnglesLegacy, so
 * the values live in the base and this class adds only the table and display-name attributes.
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
	[Table("DR_JetAngles")]
    public class DR_JetAngles : DR_JetAnglesLegacy
    {
		
		/// <summary>
		/// No property here carries a Key attribute and none is named Id, so neither Diameter nor
		/// Row is a key by attribute or by EF Core's Id naming convention.
		/// </summary>
		[DisplayName("Diameter")]
		public override int Diameter
		{
			get { return base.Diameter; }
			set { base.Diameter = value; }
		} 
		
		[DisplayName("Row")]
		public override int Row
		{
			get { return base.Row; }
			set { base.Row = value; }
		} 
		
		[DisplayName("Angle")]
		public override double Angle
		{
			get { return base.Angle; }
			set { base.Angle = value; }
		} 
		
		[DisplayName("Delta_H")]
		public override double Delta_H
		{
			get { return base.Delta_H; }
			set { base.Delta_H = value; }
		} 
		
		[DisplayName("Valid")]
		public override bool Valid
		{
			get { return base.Valid; }
			set { base.Valid = value; }
		} 
		
	}
}
