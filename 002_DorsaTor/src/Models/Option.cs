/*
 * A selectable option with display text, an integer value, a translation code, a type, default and
 * disabled flags, optional min and max, and a selected string.
 */
using System;

namespace DorsaTor.Models
{
    class Option
    {
        public int Pk { get; set; }
        public string OptionText { get; set; }
        public int? OptionValue { get; set; }
        public string ValueTransCode { get; set; }
        public string Type { get; set; }
        public bool IsDefault { get; set; }
        public bool IsDisabled { get; set; }
        public int? Max { get; set; }
        public int? Min { get; set; }
        public string Selected { get; set; }

    }
}
