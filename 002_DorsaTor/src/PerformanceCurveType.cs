/*
 * Five curve kinds. AerodynamicCurve1 is 0 and so is the default value.
 */
namespace DorsaTor.Enum
{
    enum PerformanceCurveType
    {
        AerodynamicCurve1,
        AerodynamicCurve2,
        PowerCurve,
        PowerFactor,
        RPMCurve
    }
}
