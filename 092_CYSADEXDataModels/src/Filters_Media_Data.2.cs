/*
 * Maps the Filters_Media_Data table through EF Core, overriding every Filters_Media_DataLegacy
 * property with a getter and setter that forward to the base. Id is the only non-nullable value
 * type, and the database generates it. Every other numeric field is a nullable double or int, and
 * four strings hold Type, Construction, Options and Class.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.Validation;

namespace CYSADEX.Data.Models
{
	[Table("Filters_Media_Data")]
    public class Filters_Media_Data : Filters_Media_DataLegacy
    {
		
		/// <summary>
		/// The DatabaseGenerated Identity attribute makes EF Core leave Id out of the INSERT while
		/// it holds the default 0 and read the assigned value back after SaveChanges.
		/// </summary>
		[Key]
		[DatabaseGenerated(DatabaseGeneratedOption.Identity)]
		[DisplayName("Id")]
		public override int Id
		{
			get { return base.Id; }
			set { base.Id = value; }
		} 
		
		[DisplayName("Type")]
		public override string Type
		{
			get { return base.Type; }
			set { base.Type = value; }
		} 
		
		[DisplayName("Construction")]
		public override string Construction
		{
			get { return base.Construction; }
			set { base.Construction = value; }
		} 
		
		[DisplayName("Options")]
		public override string Options
		{
			get { return base.Options; }
			set { base.Options = value; }
		} 
		
		/// <summary>
		/// B, H and T are nullable doubles, so null means no value rather than 0.
		/// </summary>
		[DisplayName("B")]
		public override double? B
		{
			get { return base.B; }
			set { base.B = value; }
		} 
		
		[DisplayName("H")]
		public override double? H
		{
			get { return base.H; }
			set { base.H = value; }
		} 
		
		[DisplayName("T")]
		public override double? T
		{
			get { return base.T; }
			set { base.T = value; }
		} 
		
		[DisplayName("FP")]
		public override int? FP
		{
			get { return base.FP; }
			set { base.FP = value; }
		} 
		
		/// <summary>
		/// ePM is a double? while ePM1, ePM2 and ePM10 are int?, so ePM can hold fractions and the
		/// other three cannot. A fraction cast into them is truncated.
		/// </summary>
		[DisplayName("ePM")]
		public override double? ePM
		{
			get { return base.ePM; }
			set { base.ePM = value; }
		} 
		
		[DisplayName("Ei")]
		public override int? Ei
		{
			get { return base.Ei; }
			set { base.Ei = value; }
		} 
		
		[DisplayName("Coarse")]
		public override int? Coarse
		{
			get { return base.Coarse; }
			set { base.Coarse = value; }
		} 
		
		[DisplayName("ePM1")]
		public override int? ePM1
		{
			get { return base.ePM1; }
			set { base.ePM1 = value; }
		} 
		
		[DisplayName("ePM2")]
		public override int? ePM2
		{
			get { return base.ePM2; }
			set { base.ePM2 = value; }
		} 
		
		[DisplayName("ePM10")]
		public override int? ePM10
		{
			get { return base.ePM10; }
			set { base.ePM10 = value; }
		} 
		
		/// <summary>
		/// K1DeltaP through E2_dp are five independent nullable doubles. Any combination of them
		/// may be null, so code evaluating them as a set must test each.
		/// </summary>
		[DisplayName("K1DeltaP")]
		public override double? K1DeltaP
		{
			get { return base.K1DeltaP; }
			set { base.K1DeltaP = value; }
		} 
		
		[DisplayName("K2DeltaP")]
		public override double? K2DeltaP
		{
			get { return base.K2DeltaP; }
			set { base.K2DeltaP = value; }
		} 
		
		[DisplayName("K3_init")]
		public override double? K3_init
		{
			get { return base.K3_init; }
			set { base.K3_init = value; }
		} 
		
		[DisplayName("E1_dp")]
		public override double? E1_dp
		{
			get { return base.E1_dp; }
			set { base.E1_dp = value; }
		} 
		
		[DisplayName("E2_dp")]
		public override double? E2_dp
		{
			get { return base.E2_dp; }
			set { base.E2_dp = value; }
		} 
		
		/// <summary>
		/// A property named Class is legal because C# is case-sensitive and only the lower-case
		/// class is a keyword.
		/// </summary>
		[DisplayName("Class")]
		public override string Class
		{
			get { return base.Class; }
			set { base.Class = value; }
		} 
		
		/// <summary>
		/// Vnom and dpinit are int? while Afm, K1 to K3, the aux values and m after them are
		/// double?, so only the latter group keeps fractions.
		/// </summary>
		[DisplayName("Vnom")]
		public override int? Vnom
		{
			get { return base.Vnom; }
			set { base.Vnom = value; }
		} 
		
		[DisplayName("dpinit")]
		public override int? dpinit
		{
			get { return base.dpinit; }
			set { base.dpinit = value; }
		} 
		
		[DisplayName("Afm")]
		public override double? Afm
		{
			get { return base.Afm; }
			set { base.Afm = value; }
		} 
		
		[DisplayName("K1")]
		public override double? K1
		{
			get { return base.K1; }
			set { base.K1 = value; }
		} 
		
		[DisplayName("K2")]
		public override double? K2
		{
			get { return base.K2; }
			set { base.K2 = value; }
		} 
		
		[DisplayName("K3")]
		public override double? K3
		{
			get { return base.K3; }
			set { base.K3 = value; }
		} 
		
		[DisplayName("aux1")]
		public override double? aux1
		{
			get { return base.aux1; }
			set { base.aux1 = value; }
		} 
		
		[DisplayName("aux2")]
		public override double? aux2
		{
			get { return base.aux2; }
			set { base.aux2 = value; }
		} 
		
		[DisplayName("aux3")]
		public override double? aux3
		{
			get { return base.aux3; }
			set { base.aux3 = value; }
		} 
		
		/// <summary>
		/// The lower-case name m is also the default column name, so changing its case changes the
		/// column EF Core maps to, while the display name stays as written in the attribute.
		/// </summary>
		[DisplayName("m")]
		public override double? m
		{
			get { return base.m; }
			set { base.m = value; }
		} 
		
	}
}
