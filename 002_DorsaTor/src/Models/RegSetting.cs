/*
 * A named setting with a description, keyed by Pk.
 */
namespace DorsaTor.Models
{
    class RegSetting
    {
        public int Pk { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
    }
}
