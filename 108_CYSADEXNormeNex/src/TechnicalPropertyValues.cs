/*
 * Mutable holder of a current, minimum and maximum double, each defaulting to zero.
 */
namespace CYSADEX.NormeNex
{
    public class TechnicalPropertyValues
    {
        public TechnicalPropertyValues() { }
        public double Current { get; set; }
        public double Min { get; set; }
        public double Max { get; set; }
    }
}
