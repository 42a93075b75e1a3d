/*
 * One X/Y point of a model's graph; a curve is all the rows that share both the model key and the
 * graph definition key.
 */
namespace DorsaTor.Models;

internal class ModelGraphDatum
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public int FkGraphDefinition { get; set; }

    public decimal Xdata { get; set; }

    public decimal Ydata { get; set; }
}
