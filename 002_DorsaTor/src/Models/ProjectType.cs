/*
 * A lookup row giving a project type name for a key.
 */
namespace DorsaTor.Models
{
    class ProjectType
    {
        public int Pk { get; set; }
        public string Name { get; set; }
    }
}
