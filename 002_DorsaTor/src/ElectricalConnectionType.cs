/*
 * Two connection kinds; ThreePhase is 0, so it is the default.
 */
namespace DorsaTor.Enum
{
    enum ElectricalConnectionType
    {
        ThreePhase,
        SinglePhase
    }
}
