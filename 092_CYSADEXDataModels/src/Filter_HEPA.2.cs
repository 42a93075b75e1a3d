/*
 * Maps the Filter_HEPA table through EF Core by overriding each Filter_HEPALegacy property with a
 * pass-through to the base plus a display name. The values are strings and ints. Among the ints,
 * Durchmesser, U, S, A and E are nullable and the rest are required. GeraeteGroesse is marked
 * obsolete with the error flag set.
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
	[Table("Filter_HEPA")]
    public class Filter_HEPA : Filter_HEPALegacy
    {
		
		[DisplayName("Variante")]
		public override string Variante
		{
			get { return base.Variante; }
			set { base.Variante = value; }
		} 
		
		[DisplayName("Nenngroesse_VDW")]
		public override string Nenngroesse_VDW
		{
			get { return base.Nenngroesse_VDW; }
			set { base.Nenngroesse_VDW = value; }
		} 
		
		[DisplayName("Nenngroesse_Filterelement")]
		public override string Nenngroesse_Filterelement
		{
			get { return base.Nenngroesse_Filterelement; }
			set { base.Nenngroesse_Filterelement = value; }
		} 
		
		/// <summary>
		/// Durchmesser is int? here but int in Filter_HEPA_TFP, so logic shared between the two
		/// classes must handle null for this one.
		/// </summary>
		[DisplayName("Durchmesser")]
		public override int? Durchmesser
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
		
		/// <summary>
		/// K, M, J, L and F are required ints, while U, S, A and E further down are nullable, so a
		/// null in any of the first five columns stops the row from loading.
		/// </summary>
		[DisplayName("K")]
		public override int K
		{
			get { return base.K; }
			set { base.K = value; }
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
		
		[DisplayName("F")]
		public override int F
		{
			get { return base.F; }
			set { base.F = value; }
		} 
		
		[DisplayName("U")]
		public override int? U
		{
			get { return base.U; }
			set { base.U = value; }
		} 
		
		[DisplayName("S")]
		public override int? S
		{
			get { return base.S; }
			set { base.S = value; }
		} 
		
		[DisplayName("A")]
		public override int? A
		{
			get { return base.A; }
			set { base.A = value; }
		} 
		
		/// <summary>
		/// nxt is a string among the int fields and passes through unchanged like the rest.
		/// </summary>
		[DisplayName("nxt")]
		public override string nxt
		{
			get { return base.nxt; }
			set { base.nxt = value; }
		} 
		
		[DisplayName("E")]
		public override int? E
		{
			get { return base.E; }
			set { base.E = value; }
		} 
		
		[DisplayName("G")]
		public override int G
		{
			get { return base.G; }
			set { base.G = value; }
		} 
		
		[DisplayName("Gewicht")]
		public override int Gewicht
		{
			get { return base.Gewicht; }
			set { base.Gewicht = value; }
		} 
		
		/// <summary>
		/// GeraeteGroesse still forwards its getter and setter to the base despite the Obsolete
		/// error flag, so the value remains part of the entity's state.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("GeraeteGroesse")]
		public override string GeraeteGroesse
		{
			get { return base.GeraeteGroesse; }
			set { base.GeraeteGroesse = value; }
		} 
		
	}
}
