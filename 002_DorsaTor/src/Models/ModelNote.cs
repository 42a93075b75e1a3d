/*
 * Named note for a model, with a required description and a required Show string.
 */
namespace DorsaTor.Models;

internal class ModelNote
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public string Name { get; set; } = null!;

    public string Description { get; set; } = null!;

    public string Show { get; set; } = null!;
}
