/*
 * A join row linking a parameter to an option, with a name.
 */
namespace DorsaTor.Models
{
    class ParamOption
    {
        public int Pk { get; set; }
        public int? FkParam { get; set; }
        public int? FkOption { get; set; }
        public string Name { get; set; }
    }
}
