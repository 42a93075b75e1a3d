/*
 * Adds the placed product wrapper and an additional product wrapper to the shared scheme model.
 */
namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models
{
	public class Scheme : Wizard.Data.Models.Scheme
	{
		public ProductWrapper Product { get; set; }
		public ProductWrapper AdditionalProduct { get; set; }
	}
}
