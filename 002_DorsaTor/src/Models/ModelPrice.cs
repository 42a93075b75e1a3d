/*
 * Holds one decimal price for a model key.
 */
namespace DorsaTor.Models;

internal class ModelPrice
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public decimal Price { get; set; }
}
