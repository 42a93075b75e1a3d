/*
 * Places a model in a project with an optional data key, a position number, note, description,
 * link and an optional number.
 */
namespace DorsaTor.Models
{
    class ProjectModel
    {
        public int Pk { get; set; }
        public int FkProject { get; set; }
        public int FkModel { get; set; }
        public int? FkData { get; set; }
        public string PositionNumber { get; set; }
        public string Note { get; set; }
        public string Description { get; set; }
        public string Link { get; set; }
        public int? Number { get; set; }
    }
}
