/*
 * A tag with a name, description and notes, and the parameters that carry it. The constructor
 * starts Params as an empty list.
 */
using System.Collections.Generic;

namespace DorsaTor.Models
{
    class Tag
    {
        public Tag()
        {
            Params = new List<Param>();
        }

        public int Pk { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Notes { get; set; }

        public virtual ICollection<Param> Params { get; set; }
    }
}
