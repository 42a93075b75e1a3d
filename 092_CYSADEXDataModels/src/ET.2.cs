/*
 * Maps the ET table through EF Core by overriding each ETLegacy property with a pass-through to
 * the base and adding table and display-name attributes. Id, Valid, DischargeAngle and MAX_TEMP
 * are non-nullable, while the seven coefficients from FAKTOR on are nullable doubles.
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
	[Table("ET")]
    public class ET : ETLegacy
    {
		
		/// <summary>
		/// Id has no Key attribute, so it becomes the primary key through EF Core's naming
		/// convention unless configured otherwise.
		/// </summary>
		[DisplayName("Id")]
		public override int Id
		{
			get { return base.Id; }
			set { base.Id = value; }
		} 
		
		[DisplayName("Serie")]
		public override string Serie
		{
			get { return base.Serie; }
			set { base.Serie = value; }
		} 
		
		[DisplayName("MarketArea")]
		public override string MarketArea
		{
			get { return base.MarketArea; }
			set { base.MarketArea = value; }
		} 
		
		[DisplayName("Valid")]
		public override bool Valid
		{
			get { return base.Valid; }
			set { base.Valid = value; }
		} 
		
		[DisplayName("DischargeAngle")]
		public override double DischargeAngle
		{
			get { return base.DischargeAngle; }
			set { base.DischargeAngle = value; }
		} 
		
		[DisplayName("MAX_TEMP")]
		public override double MAX_TEMP
		{
			get { return base.MAX_TEMP; }
			set { base.MAX_TEMP = value; }
		} 
		
		/// <summary>
		/// A null coefficient is distinct from 0. FAKTOR null means no factor is stored, whereas 0
		/// would zero any product it enters.
		/// </summary>
		[DisplayName("FAKTOR")]
		public override double? FAKTOR
		{
			get { return base.FAKTOR; }
			set { base.FAKTOR = value; }
		} 
		
		[DisplayName("EXPONENT")]
		public override double? EXPONENT
		{
			get { return base.EXPONENT; }
			set { base.EXPONENT = value; }
		} 
		
		[DisplayName("V_EXPONENT")]
		public override double? V_EXPONENT
		{
			get { return base.V_EXPONENT; }
			set { base.V_EXPONENT = value; }
		} 
		
		[DisplayName("A0")]
		public override double? A0
		{
			get { return base.A0; }
			set { base.A0 = value; }
		} 
		
		[DisplayName("A1")]
		public override double? A1
		{
			get { return base.A1; }
			set { base.A1 = value; }
		} 
		
		[DisplayName("A2")]
		public override double? A2
		{
			get { return base.A2; }
			set { base.A2 = value; }
		} 
		
		[DisplayName("TExponent")]
		public override double? TExponent
		{
			get { return base.TExponent; }
			set { base.TExponent = value; }
		} 
		
	}
}
