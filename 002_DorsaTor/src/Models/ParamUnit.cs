/*
 * A unit label and its imperial counterpart, keyed by Pk.
 */
namespace DorsaTor.Models
{
    class ParamUnit
    {
        public int Pk { get; set; }
        public string Unit { get; set; }
        public string UnitImperial { get; set; }
    }
}
