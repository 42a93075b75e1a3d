/*
 * A tab record holding its place, slug, display name and a database table name.
 */
namespace DorsaTor.Models
{
    class ModelTab
    {
        public int Pk { get; set; }
        public string Place { get; set; }
        public string Slug { get; set; }
        public string Name { get; set; }
        public string DatabaseTableName { get; set; }
    }
}
