/*
 * Holds a technical property Id with a unit and its minimum, maximum and default values.
 */
using System;

namespace CYSADEX.Business.Product
{
    public class SettingsEntry
    {
        public Guid TechnicalPropertyId { get; set; }
        public string Unit { get; set; }
        public double ValueMin { get; set; }
        public double ValueMax { get; set; }
        public double ValueDefault { get; set; }
    }
}
