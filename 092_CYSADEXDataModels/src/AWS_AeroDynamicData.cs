/*
 * Maps the AWS_AeroDynamicData table onto an entity by overriding each property of its legacy base
 * with an auto-property that carries a DisplayName. Each property only stores and returns its
 * value, and no property depends on another.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// TableAttribute fixes the table name, so renaming the class does not change which table is
    /// mapped.
    /// </summary>
    [Table("AWS_AeroDynamicData")]
	public class AWS_AeroDynamicData : AWS_AeroDynamicDataLegacy
    {
    	/// <summary>
    	/// Every DisplayName repeats its property name, so captions shown from this metadata match
    	/// the column identifiers exactly.
    	/// </summary>
    	[DisplayName("Id")]
		public override int Id { get; set; }
		
    	[DisplayName("Serie")]
		public override string Serie { get; set; }
		
    	[DisplayName("MarketArea")]
		public override string MarketArea { get; set; }
		
    	[DisplayName("Valid")]
		public override bool Valid { get; set; }
		
    	[DisplayName("NozzleType")]
		public override string NozzleType { get; set; }
		
    	[DisplayName("Length")]
		public override string Length { get; set; }
		
    	/// <summary>
    	/// From here down every value is a non-nullable double, so a database NULL cannot be held
    	/// and a new instance starts at 0 in each.
    	/// </summary>
    	[DisplayName("DTYP")]
		public override double DTYP { get; set; }
		
    	[DisplayName("VL_MIN_L")]
		public override double VL_MIN_L { get; set; }
		
    	[DisplayName("VL_MAX_L")]
		public override double VL_MAX_L { get; set; }
		
    	[DisplayName("VL_BEST_X")]
		public override double VL_BEST_X { get; set; }
		
    	[DisplayName("VL_C1")]
		public override double VL_C1 { get; set; }
		
    	[DisplayName("VL_C2")]
		public override double VL_C2 { get; set; }
		
    	[DisplayName("VL_VEXP")]
		public override double VL_VEXP { get; set; }
		
    	[DisplayName("DT_C1")]
		public override double DT_C1 { get; set; }
		
    	[DisplayName("DT_C2")]
		public override double DT_C2 { get; set; }
		
    	[DisplayName("VH1_MIN_H1")]
		public override double VH1_MIN_H1 { get; set; }
		
    	[DisplayName("VH1_MAX_H1")]
		public override double VH1_MAX_H1 { get; set; }
		
    	[DisplayName("VH1_BEST_H1")]
		public override double VH1_BEST_H1 { get; set; }
		
    	[DisplayName("VH1_MIN_A")]
		public override double VH1_MIN_A { get; set; }
		
    	[DisplayName("VH1_MAX_A")]
		public override double VH1_MAX_A { get; set; }
		
    	[DisplayName("VH1_BEST_A")]
		public override double VH1_BEST_A { get; set; }
		
    	[DisplayName("VH1_C1")]
		public override double VH1_C1 { get; set; }
		
    	[DisplayName("VH1_C2")]
		public override double VH1_C2 { get; set; }
		
    	[DisplayName("VH1_VEXP")]
		public override double VH1_VEXP { get; set; }
		
    	[DisplayName("XK_C1")]
		public override double XK_C1 { get; set; }
		
    	[DisplayName("XK_C2")]
		public override double XK_C2 { get; set; }
	}
}
