using System;

namespace CYSADEX.Business.Product
{
    /// <summary>
    /// represents a row of the user settings
    /// </summary>
    public class SettingsEntry
    {
        /// <summary>
        /// Gets or sets Property id
        /// </summary>        
        public Guid TechnicalPropertyId { get; set; }


        /// <summary>
        /// Gets or sets Unit
        /// </summary>
        public string Unit { get; set; }

        /// <summary>
        /// Gets or sets minimum value
        /// </summary>
        public double ValueMin { get; set; }

        /// <summary>
        /// Gets or sets maximum value
        /// </summary>
        public double ValueMax { get; set; }

        /// <summary>
        /// Gets or sets default value
        /// </summary>
        public double ValueDefault { get; set; }
    }
}
