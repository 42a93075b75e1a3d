/*
 * Maps the FilterType table through EF Core, forwarding Serie, Variante, Filtertyp and
 * Volumenstrom to FilterTypeLegacy. No property here carries a Key attribute, and none is named
 * Id.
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
	[Table("FilterType")]
    public class FilterType : FilterTypeLegacy
    {
		
		[DisplayName("Serie")]
		public override string Serie
		{
			get { return base.Serie; }
			set { base.Serie = value; }
		} 
		
		[DisplayName("Variante")]
		public override string Variante
		{
			get { return base.Variante; }
			set { base.Variante = value; }
		} 
		
		[DisplayName("Filtertyp")]
		public override string Filtertyp
		{
			get { return base.Filtertyp; }
			set { base.Filtertyp = value; }
		} 
		
		/// <summary>
		/// Volumenstrom is decimal rather than double, so values keep exact decimal digits.
		/// </summary>
		[DisplayName("Volumenstrom")]
		public override decimal Volumenstrom
		{
			get { return base.Volumenstrom; }
			set { base.Volumenstrom = value; }
		} 
		
	}
}
