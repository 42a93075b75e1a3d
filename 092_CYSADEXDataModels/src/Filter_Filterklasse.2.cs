/*
 * Maps the Filter_Filterklasse table through EF Core. Every override passes through to
 * Filter_FilterklasseLegacy and adds a display name. A row holds five strings, required and
 * nullable int limits, the three required double coefficients a, b and c, and an optional int
 * FaltenTiefe.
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
	[Table("Filter_Filterklasse")]
    public class Filter_Filterklasse : Filter_FilterklasseLegacy
    {
		
		[DisplayName("Serie")]
		public override string Serie
		{
			get { return base.Serie; }
			set { base.Serie = value; }
		} 
		
		[DisplayName("Filterklasse")]
		public override string Filterklasse
		{
			get { return base.Filterklasse; }
			set { base.Filterklasse = value; }
		} 
		
		[DisplayName("FilterklasseDarstellung")]
		public override string FilterklasseDarstellung
		{
			get { return base.FilterklasseDarstellung; }
			set { base.FilterklasseDarstellung = value; }
		} 
		
		/// <summary>
		/// MittlererWirkungsgrad and Abscheidegrad are strings, so any numeric use needs parsing,
		/// and a non-numeric entry fails only when it is parsed.
		/// </summary>
		[DisplayName("MittlererWirkungsgrad")]
		public override string MittlererWirkungsgrad
		{
			get { return base.MittlererWirkungsgrad; }
			set { base.MittlererWirkungsgrad = value; }
		} 
		
		[DisplayName("Abscheidegrad")]
		public override string Abscheidegrad
		{
			get { return base.Abscheidegrad; }
			set { base.Abscheidegrad = value; }
		} 
		
		/// <summary>
		/// AnfangsDruckdifferenz is a required int while EndDruckdifferenz is int?, so a row may
		/// have the first without the second, and a null in the second is not the same as 0.
		/// </summary>
		[DisplayName("AnfangsDruckdifferenz")]
		public override int AnfangsDruckdifferenz
		{
			get { return base.AnfangsDruckdifferenz; }
			set { base.AnfangsDruckdifferenz = value; }
		} 
		
		[DisplayName("EndDruckdifferenz")]
		public override int? EndDruckdifferenz
		{
			get { return base.EndDruckdifferenz; }
			set { base.EndDruckdifferenz = value; }
		} 
		
		[DisplayName("BetriebsTemperaturMax")]
		public override int BetriebsTemperaturMax
		{
			get { return base.BetriebsTemperaturMax; }
			set { base.BetriebsTemperaturMax = value; }
		} 
		
		/// <summary>
		/// RelativeFeuchteMax is nullable like EndDruckdifferenz, while BetriebsTemperaturMax above
		/// it is required, so of the two maxima only this one may be absent.
		/// </summary>
		[DisplayName("RelativeFeuchteMax")]
		public override int? RelativeFeuchteMax
		{
			get { return base.RelativeFeuchteMax; }
			set { base.RelativeFeuchteMax = value; }
		} 
		
		/// <summary>
		/// Koeffizient_a, _b and _c are required doubles, so each row must supply all three for EF
		/// Core to load it.
		/// </summary>
		[DisplayName("Koeffizient_a")]
		public override double Koeffizient_a
		{
			get { return base.Koeffizient_a; }
			set { base.Koeffizient_a = value; }
		} 
		
		[DisplayName("Koeffizient_b")]
		public override double Koeffizient_b
		{
			get { return base.Koeffizient_b; }
			set { base.Koeffizient_b = value; }
		} 
		
		[DisplayName("Koeffizient_c")]
		public override double Koeffizient_c
		{
			get { return base.Koeffizient_c; }
			set { base.Koeffizient_c = value; }
		} 
		
		[DisplayName("FaltenTiefe")]
		public override int? FaltenTiefe
		{
			get { return base.FaltenTiefe; }
			set { base.FaltenTiefe = value; }
		} 
		
	}
}
