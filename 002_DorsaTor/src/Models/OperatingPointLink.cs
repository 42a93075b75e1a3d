/*
 * A named link with a type string and a link value.
 */
using System;

namespace DorsaTor.Models
{
    class OperatingPointLink
    {
        public int Pk { get; set; }
        public string Type { get; set; }
        public string Name { get; set; }
        public string Link { get; set; }
    }
}
