namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The conversion the entities use to store a double? in a float column. NaN stays NaN.
    /// </summary>
    internal static class DoubleExtensions
    {
        public static float? ToSingle(this double? x)
        {
            return x.HasValue && double.IsNaN(x.Value) ? float.NaN : (float?)x;
        }
    }
}
