/*
 * Modes are numbered implicitly from none at 0 to special at 6.
 */
namespace CYSADEX.Business.Product
{
    public enum VolumflowModes
    {
        none,
        constant,
        constant2P,
        constant3P,
        variable,
        pressure,
        special
    }
}
