/*
 * Outlet shapes; the last three names alias the first three values.
 */
namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services;
public enum AirOutletType
{
    Undefined,
    Linear,
    Radial,
    FourSided,
    Standard = Linear,
    Circular = Radial,
    TangentialSquare = FourSided
}
