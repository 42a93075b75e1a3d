/*
 * A link row between an object and an action, with a navigation back to the object.
 */
using System;

namespace DorsaTor.Models
{
    class ObjectsAction
    {
        public int Pk { get; set; }
        public int? FkObjects { get; set; }
        public int? FkAction { get; set; }

        public virtual Object FkObjectsNavigation { get; set; }
    }
}
