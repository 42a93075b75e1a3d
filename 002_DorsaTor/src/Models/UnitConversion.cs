/*
 * A conversion factor for a unit code within a system code. It has no Pk.
 */
namespace DorsaTor.Models
{
    class UnitConversion
    {
        public string Code { get; set; }
        public string SystemCode { get; set; }
        public string Description { get; set; }
        public string UnitCode { get; set; }
        public double? Conversion { get; set; }
    }
}
