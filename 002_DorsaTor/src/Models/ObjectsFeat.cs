/*
 * A link row joining an object to a feature. Both keys are nullable, and each has its own
 * navigation property.
 */
using System;

namespace DorsaTor.Models
{
    class ObjectsFeat
    {
        public int Pk { get; set; }
        public int? FkFeatures { get; set; }
        public int? FkObjects { get; set; }

        public virtual Feature FkFeaturesNavigation { get; set; }
        public virtual Object FkObjectsNavigation { get; set; }
    }
}
