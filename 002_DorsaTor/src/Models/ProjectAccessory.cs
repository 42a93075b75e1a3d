/*
 * Counts how many items of one accessory a project holds for one model.
 */
namespace DorsaTor.Models
{
    class ProjectAccessory
    {
        public int Pk { get; set; }
        public int FkProject { get; set; }
        public int FkModel { get; set; }
        public int FkAccessory { get; set; }
        public int Items { get; set; }
    }
}
