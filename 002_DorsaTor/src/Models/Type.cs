/*
 * A type with a name, description and its groups, with Groups starting empty. Inside
 * DorsaTor.Models, the name Type hides System.Type.
 */
using System;
using System.Collections.Generic;

namespace DorsaTor.Models
{
    class Type
    {
        public Type()
        {
            Groups = new List<Group>();
        }

        public int Pk { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }

        public virtual ICollection<Group> Groups { get; set; }
    }
}
