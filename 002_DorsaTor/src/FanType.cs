/*
 * Two fan kinds, AC and EC; AC is 0 and thus the default.
 */
namespace DorsaTor.Enum
{
    enum FanType
    {
        AC,
        EC
    }
}
