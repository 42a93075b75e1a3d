/*
 * Plain data holder for one candidate silencer layout: dimensions, splitter count, slot width, the
 * insertion loss check outcome and a flag for an oversized result.
 */
namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models
{
    public class ProductConfiguration
    {
        public int SlotWidth { get; set; }

        public int Splitters { get; set; }

        public int Length { get; set; }

        public int Height { get; set; }

        public int Width { get; set; }

        public InsertionLossCheckResult InsertionLossCheckResult { get; set; }

        public bool WrongResult { get; set; }
    }
}
