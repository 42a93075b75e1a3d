/*
 * Read-only shape with variant and nominal size as strings, integer width, height, depth and
 * casing, and double horizontal, vertical and weight values.
 */
namespace CYSADEX.Data.Models.Interfaces
{
    public interface IFilter_Casting
    {
        string Variant { get; }
        string NominalSize { get; }
        int FilterWidth { get; }
        int FilterHeight { get; }
        int FilterDepth { get; }
        int Casing { get; }
        double Horizontal { get; }
        double Vertical { get; }
        double Weight { get; }
    }
}
