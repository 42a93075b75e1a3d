/*
 * One feature line belonging to a version history entry.
 */
namespace DorsaTor.Models
{
    class VersionFeature
    {
        public int Pk { get; set; }
        public string Feature { get; set; }
        public int FkVersionHistory { get; set; }
    }
}
