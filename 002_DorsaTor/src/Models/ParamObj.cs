/*
 * A join row placing a parameter on an object, with its own order and an optional parent parameter
 * key.
 */
using System;

namespace DorsaTor.Models
{
    class ParamObj
    {
        public int Pk { get; set; }
        public int? FkObjects { get; set; }
        public int? FkParameters { get; set; }
        public int? Order { get; set; }
        public int? FkParentParam { get; set; }

        public virtual Object FkObjectsNavigation { get; set; }
        public virtual Param FkParametersNavigation { get; set; }
    }
}
