/*
 * Maps the dplwa table to the Dplwa entity by overriding every property of dplwaLegacy with a
 * getter and setter that forward to the base, plus a Table attribute and display names. A row
 * combines string, bool and short fields with double coefficients, many of them nullable,
 * including _1 and _2 pairs for each P band. No calculation happens in this class; it only carries
 * the values between the database and the code that uses them.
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
	/// <summary>
	/// The table name is lower case while the class is Dplwa. The attribute keeps that exact name
	/// whatever the class is called, which matters on databases with case-sensitive identifiers.
	/// </summary>
	[Table("dplwa")]
    public class Dplwa : dplwaLegacy
    {
		
		/// <summary>
		/// Id is a long with no Key attribute. EF Core's convention still takes a property named Id
		/// as the primary key unless the model configures another.
		/// </summary>
		[DisplayName("Id")]
		public override long Id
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
		
		/// <summary>
		/// Valid is a non-nullable bool, so a null in its column cannot be loaded into the entity.
		/// </summary>
		[DisplayName("Valid")]
		public override bool Valid
		{
			get { return base.Valid; }
			set { base.Valid = value; }
		} 
		
		[DisplayName("SUPPLY_EXTRACT_AIR")]
		public override string SUPPLY_EXTRACT_AIR
		{
			get { return base.SUPPLY_EXTRACT_AIR; }
			set { base.SUPPLY_EXTRACT_AIR = value; }
		} 
		
		[DisplayName("AeroDynamicKey")]
		public override string AeroDynamicKey
		{
			get { return base.AeroDynamicKey; }
			set { base.AeroDynamicKey = value; }
		} 
		
		[DisplayName("HorizontalVertical")]
		public override string HorizontalVertical
		{
			get { return base.HorizontalVertical; }
			set { base.HorizontalVertical = value; }
		} 
		
		/// <summary>
		/// FrontDesignRound and FrontDesignSquare are separate flags, and nothing here stops both,
		/// or neither, from being true.
		/// </summary>
		[DisplayName("FrontDesignRound")]
		public override bool FrontDesignRound
		{
			get { return base.FrontDesignRound; }
			set { base.FrontDesignRound = value; }
		} 
		
		[DisplayName("FrontDesignSquare")]
		public override bool FrontDesignSquare
		{
			get { return base.FrontDesignSquare; }
			set { base.FrontDesignSquare = value; }
		} 
		
		[DisplayName("SlotSpigotDiameter")]
		public override string SlotSpigotDiameter
		{
			get { return base.SlotSpigotDiameter; }
			set { base.SlotSpigotDiameter = value; }
		} 
		
		[DisplayName("Device")]
		public override string Device
		{
			get { return base.Device; }
			set { base.Device = value; }
		} 
		
		/// <summary>
		/// DamperPosition and Formel are short, so values must fit in -32,768 to 32,767. A larger
		/// number forced in by a cast wraps in unchecked code, for example (short)40000 becomes
		/// -25,536.
		/// </summary>
		[DisplayName("DamperPosition")]
		public override short DamperPosition
		{
			get { return base.DamperPosition; }
			set { base.DamperPosition = value; }
		} 
		
		[DisplayName("Formel")]
		public override short Formel
		{
			get { return base.Formel; }
			set { base.Formel = value; }
		} 
		
		[DisplayName("LW_NC")]
		public override double LW_NC
		{
			get { return base.LW_NC; }
			set { base.LW_NC = value; }
		} 
		
		/// <summary>
		/// A_EFF is double?, so null means no value is stored, which is different from 0.
		/// Arithmetic with a null operand yields null, so callers should test HasValue first.
		/// </summary>
		[DisplayName("A_EFF")]
		public override double? A_EFF
		{
			get { return base.A_EFF; }
			set { base.A_EFF = value; }
		} 
		
		/// <summary>
		/// The two LWA_Koeff values are required doubles, while the two octave coefficients below
		/// them are nullable, so a row may carry the first pair without the second.
		/// </summary>
		[DisplayName("LWA_Koeff_1")]
		public override double LWA_Koeff_1
		{
			get { return base.LWA_Koeff_1; }
			set { base.LWA_Koeff_1 = value; }
		} 
		
		[DisplayName("LWA_Koeff_2")]
		public override double LWA_Koeff_2
		{
			get { return base.LWA_Koeff_2; }
			set { base.LWA_Koeff_2 = value; }
		} 
		
		[DisplayName("LWA_Koeff_Octave_1")]
		public override double? LWA_Koeff_Octave_1
		{
			get { return base.LWA_Koeff_Octave_1; }
			set { base.LWA_Koeff_Octave_1 = value; }
		} 
		
		[DisplayName("LWA_Koeff_Octave_2")]
		public override double? LWA_Koeff_Octave_2
		{
			get { return base.LWA_Koeff_Octave_2; }
			set { base.LWA_Koeff_Octave_2 = value; }
		} 
		
		/// <summary>
		/// DP_A and DP_B are required doubles, so every loadable row has both. A null in either
		/// column stops EF Core from materializing the row.
		/// </summary>
		[DisplayName("DP_A")]
		public override double DP_A
		{
			get { return base.DP_A; }
			set { base.DP_A = value; }
		} 
		
		[DisplayName("DP_B")]
		public override double DP_B
		{
			get { return base.DP_B; }
			set { base.DP_B = value; }
		} 
		
		/// <summary>
		/// The P fields come in _1 and _2 pairs for each of P63, P125, P250, P500, P1000, P2000,
		/// P4000 and P8000, sixteen nullable doubles in all. Each can be null on its own, so a pair
		/// may be only half filled.
		/// </summary>
		[DisplayName("P63_1")]
		public override double? P63_1
		{
			get { return base.P63_1; }
			set { base.P63_1 = value; }
		} 
		
		[DisplayName("P63_2")]
		public override double? P63_2
		{
			get { return base.P63_2; }
			set { base.P63_2 = value; }
		} 
		
		[DisplayName("P125_1")]
		public override double? P125_1
		{
			get { return base.P125_1; }
			set { base.P125_1 = value; }
		} 
		
		[DisplayName("P125_2")]
		public override double? P125_2
		{
			get { return base.P125_2; }
			set { base.P125_2 = value; }
		} 
		
		[DisplayName("P250_1")]
		public override double? P250_1
		{
			get { return base.P250_1; }
			set { base.P250_1 = value; }
		} 
		
		[DisplayName("P250_2")]
		public override double? P250_2
		{
			get { return base.P250_2; }
			set { base.P250_2 = value; }
		} 
		
		[DisplayName("P500_1")]
		public override double? P500_1
		{
			get { return base.P500_1; }
			set { base.P500_1 = value; }
		} 
		
		[DisplayName("P500_2")]
		public override double? P500_2
		{
			get { return base.P500_2; }
			set { base.P500_2 = value; }
		} 
		
		[DisplayName("P1000_1")]
		public override double? P1000_1
		{
			get { return base.P1000_1; }
			set { base.P1000_1 = value; }
		} 
		
		[DisplayName("P1000_2")]
		public override double? P1000_2
		{
			get { return base.P1000_2; }
			set { base.P1000_2 = value; }
		} 
		
		[DisplayName("P2000_1")]
		public override double? P2000_1
		{
			get { return base.P2000_1; }
			set { base.P2000_1 = value; }
		} 
		
		[DisplayName("P2000_2")]
		public override double? P2000_2
		{
			get { return base.P2000_2; }
			set { base.P2000_2 = value; }
		} 
		
		[DisplayName("P4000_1")]
		public override double? P4000_1
		{
			get { return base.P4000_1; }
			set { base.P4000_1 = value; }
		} 
		
		[DisplayName("P4000_2")]
		public override double? P4000_2
		{
			get { return base.P4000_2; }
			set { base.P4000_2 = value; }
		} 
		
		[DisplayName("P8000_1")]
		public override double? P8000_1
		{
			get { return base.P8000_1; }
			set { base.P8000_1 = value; }
		} 
		
		[DisplayName("P8000_2")]
		public override double? P8000_2
		{
			get { return base.P8000_2; }
			set { base.P8000_2 = value; }
		} 
		
	}
}
