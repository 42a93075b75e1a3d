/*
 * The option text for one Language and Msystem. Max and Min are strings here, unlike the integer
 * limits in Option, so they need parsing before any numeric comparison.
 */
using System;

namespace DorsaTor.Models
{
    class ParamOptionsMl
    {
        public int Pk { get; set; }
        public int? PkOption { get; set; }
        public string Value { get; set; }
        public string Language { get; set; }
        public string Msystem { get; set; }
        public string Type { get; set; }
        public bool? Default { get; set; }
        public string Max { get; set; }
        public string Min { get; set; }
        public bool? Disabled { get; set; }
    }
}
