/*
 * Adds a main and an additional product wrapper to the shared scheme model.
 */
namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models
{
    public class Scheme : CYSADEX.Services.Wizard.Data.Models.Scheme
    {
        public ProductWrapper Product { get; set; }
        public ProductWrapper AdditionalProduct { get; set; }
        public Scheme() : base()
        {
        }       
    }
}
