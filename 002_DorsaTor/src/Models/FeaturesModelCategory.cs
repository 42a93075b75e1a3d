/*
 * Join row linking a feature key to a model category key.
 */
namespace DorsaTor.Models;

internal class FeaturesModelCategory
{
    public int Pk { get; set; }

    public int FkFeature { get; set; }

    public int FkModelCategory { get; set; }
}
