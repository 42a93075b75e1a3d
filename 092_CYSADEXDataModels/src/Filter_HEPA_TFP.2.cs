/*
 * Maps the Filter_HEPA_TFP table through EF Core by overriding each Filter_HEPA_TFPLegacy property
 * with a pass-through to the base and a display name. Unlike Filter_HEPA, every int field here is
 * non-nullable, and Nenngroesse is an int rather than a string.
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
	[Table("Filter_HEPA_TFP")]
    public class Filter_HEPA_TFP : Filter_HEPA_TFPLegacy
    {
		
		[DisplayName("Variante")]
		public override string Variante
		{
			get { return base.Variante; }
			set { base.Variante = value; }
		} 
		
		/// <summary>
		/// Because Nenngroesse is an int, a size label containing letters cannot be stored here,
		/// while Nenngroesse_Filterelement stays a string.
		/// </summary>
		[DisplayName("Nenngroesse")]
		public override int Nenngroesse
		{
			get { return base.Nenngroesse; }
			set { base.Nenngroesse = value; }
		} 
		
		[DisplayName("Nenngroesse_Filterelement")]
		public override string Nenngroesse_Filterelement
		{
			get { return base.Nenngroesse_Filterelement; }
			set { base.Nenngroesse_Filterelement = value; }
		} 
		
		[DisplayName("Durchmesser")]
		public override int Durchmesser
		{
			get { return base.Durchmesser; }
			set { base.Durchmesser = value; }
		} 
		
		[DisplayName("Gehausehoehe")]
		public override int Gehausehoehe
		{
			get { return base.Gehausehoehe; }
			set { base.Gehausehoehe = value; }
		} 
		
		[DisplayName("M")]
		public override int M
		{
			get { return base.M; }
			set { base.M = value; }
		} 
		
		[DisplayName("J")]
		public override int J
		{
			get { return base.J; }
			set { base.J = value; }
		} 
		
		[DisplayName("L")]
		public override int L
		{
			get { return base.L; }
			set { base.L = value; }
		} 
		
		[DisplayName("Gewicht")]
		public override int Gewicht
		{
			get { return base.Gewicht; }
			set { base.Gewicht = value; }
		} 
		
		/// <summary>
		/// VMin and VMax are required ints with no check between them in these overrides, so VMin
		/// 500 with VMax 200 is stored as given.
		/// </summary>
		[DisplayName("VMin")]
		public override int VMin
		{
			get { return base.VMin; }
			set { base.VMin = value; }
		} 
		
		[DisplayName("VMax")]
		public override int VMax
		{
			get { return base.VMax; }
			set { base.VMax = value; }
		} 
		
	}
}
