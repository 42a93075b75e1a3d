/*
 * Maps fan coil fan data rows through EF Core by overriding each property of
 * FanCoilUnits_Fan_DataLegacy with a getter and setter that forward to the base. Apart from Id and
 * three strings, every value is nullable. These are an int range pair, a double range pair, nine
 * coefficients in A1, T1 and Y0 groups with y00, a11 and t11 suffixes, and five K coefficients
 * each for the _po and _cu suffixes.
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
    /// <summary>
    /// This class has no Table attribute, so EF Core names its table after the DbSet property that
    /// exposes it or, failing that, after the class name. Renaming either can change which table it
    /// reads.
    /// </summary>
    public class FanCoilUnits_Fan_Data : FanCoilUnits_Fan_DataLegacy
    {
		
		/// <summary>
		/// Key makes the int Id the primary key. With no DatabaseGenerated attribute here, EF
		/// Core's default for an int key is to let the database generate the value on insert.
		/// </summary>
		[Key]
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
		
		[DisplayName("NominalSize")]
		public override string NominalSize
		{
			get { return base.NominalSize; }
			set { base.NominalSize = value; }
		} 
		
		[DisplayName("Options")]
		public override string Options
		{
			get { return base.Options; }
			set { base.Options = value; }
		} 
		
		/// <summary>
		/// Vmin and Vmax are int? while Umin and Umax are double?, so the V bounds hold whole
		/// numbers only. Assigning 12.7 needs an explicit cast, which truncates it to 12.
		/// </summary>
		[DisplayName("Vmin")]
		public override int? Vmin
		{
			get { return base.Vmin; }
			set { base.Vmin = value; }
		} 
		
		[DisplayName("Vmax")]
		public override int? Vmax
		{
			get { return base.Vmax; }
			set { base.Vmax = value; }
		} 
		
		[DisplayName("Umin")]
		public override double? Umin
		{
			get { return base.Umin; }
			set { base.Umin = value; }
		} 
		
		[DisplayName("Umax")]
		public override double? Umax
		{
			get { return base.Umax; }
			set { base.Umax = value; }
		} 
		
		/// <summary>
		/// The A1, T1 and Y0 groups share the y00, a11 and t11 suffixes. Any one of them may be
		/// null independently, so code that combines a group must check each value.
		/// </summary>
		[DisplayName("A1_y00")]
		public override double? A1_y00
		{
			get { return base.A1_y00; }
			set { base.A1_y00 = value; }
		} 
		
		[DisplayName("A1_a11")]
		public override double? A1_a11
		{
			get { return base.A1_a11; }
			set { base.A1_a11 = value; }
		} 
		
		[DisplayName("A1_t11")]
		public override double? A1_t11
		{
			get { return base.A1_t11; }
			set { base.A1_t11 = value; }
		} 
		
		[DisplayName("T1_y00")]
		public override double? T1_y00
		{
			get { return base.T1_y00; }
			set { base.T1_y00 = value; }
		} 
		
		[DisplayName("T1_a11")]
		public override double? T1_a11
		{
			get { return base.T1_a11; }
			set { base.T1_a11 = value; }
		} 
		
		[DisplayName("T1_t11")]
		public override double? T1_t11
		{
			get { return base.T1_t11; }
			set { base.T1_t11 = value; }
		} 
		
		[DisplayName("Y0_y00")]
		public override double? Y0_y00
		{
			get { return base.Y0_y00; }
			set { base.Y0_y00 = value; }
		} 
		
		[DisplayName("Y0_a11")]
		public override double? Y0_a11
		{
			get { return base.Y0_a11; }
			set { base.Y0_a11 = value; }
		} 
		
		[DisplayName("Y0_t11")]
		public override double? Y0_t11
		{
			get { return base.Y0_t11; }
			set { base.Y0_t11 = value; }
		} 
		
		/// <summary>
		/// The K coefficients are numbered 1 to 5 twice, once with _po and once with _cu. Adding a
		/// sixth needs an override here that matches a virtual base property of the same name and
		/// type, since override requires one.
		/// </summary>
		[DisplayName("K1_po")]
		public override double? K1_po
		{
			get { return base.K1_po; }
			set { base.K1_po = value; }
		} 
		
		[DisplayName("K2_po")]
		public override double? K2_po
		{
			get { return base.K2_po; }
			set { base.K2_po = value; }
		} 
		
		[DisplayName("K3_po")]
		public override double? K3_po
		{
			get { return base.K3_po; }
			set { base.K3_po = value; }
		} 
		
		[DisplayName("K4_po")]
		public override double? K4_po
		{
			get { return base.K4_po; }
			set { base.K4_po = value; }
		} 
		
		[DisplayName("K5_po")]
		public override double? K5_po
		{
			get { return base.K5_po; }
			set { base.K5_po = value; }
		} 
		
		[DisplayName("K1_cu")]
		public override double? K1_cu
		{
			get { return base.K1_cu; }
			set { base.K1_cu = value; }
		} 
		
		[DisplayName("K2_cu")]
		public override double? K2_cu
		{
			get { return base.K2_cu; }
			set { base.K2_cu = value; }
		} 
		
		[DisplayName("K3_cu")]
		public override double? K3_cu
		{
			get { return base.K3_cu; }
			set { base.K3_cu = value; }
		} 
		
		[DisplayName("K4_cu")]
		public override double? K4_cu
		{
			get { return base.K4_cu; }
			set { base.K4_cu = value; }
		} 
		
		[DisplayName("K5_cu")]
		public override double? K5_cu
		{
			get { return base.K5_cu; }
			set { base.K5_cu = value; }
		} 
		
	}
}
