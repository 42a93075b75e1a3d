/*
 * Holds one wizard result in settable properties with no logic of its own: order code, sizes,
 * airflow figures, per-band sound values, price text, product data and split information.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Product.Models;
using System.Collections.Generic;

namespace CYSADEX.Services.SilencersWizards.Generic
{
    /// <summary>
    /// Each property is a plain auto-property, so unset ones keep defaults: null for strings and
    /// objects, zero for numbers, false for the flag, and a zero key with null value for each
    /// KeyValuePair.
    /// </summary>
    public class WizardDataResult
    {
        public string OrderCode { get; set; }
        public int Thickness { get; set; }
        public int Splitters { get; set; }
        public int SlotWidth { get; set; }
        public int NominalSize { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public int Length { get; set; }
        public double VolumeFlow { get; set; }
        public double PressureDrop { get; set; }
        public double LWa { get; set; }
        public double AirVelocity { get; set; }
        /// <summary>
        /// Eight properties, one per band from 63 Hz to 8 kHz, each pairing a double with a string;
        /// the Db group below covers the same eight bands.
        /// </summary>
        public KeyValuePair<double, string> LW63Hz { get; set; }
        public KeyValuePair<double, string> LW125Hz { get; set; }
        public KeyValuePair<double, string> LW250Hz { get; set; }
        public KeyValuePair<double, string> LW500Hz { get; set; }
        public KeyValuePair<double, string> LW1kHz { get; set; }
        public KeyValuePair<double, string> LW2kHz { get; set; }
        public KeyValuePair<double, string> LW4kHz { get; set; }
        public KeyValuePair<double, string> LW8kHz { get; set; }
        public KeyValuePair<double, string> Db63Hz { get; set; }
        public KeyValuePair<double, string> Db125Hz { get; set; }
        public KeyValuePair<double, string> Db250Hz { get; set; }
        public KeyValuePair<double, string> Db500Hz { get; set; }
        public KeyValuePair<double, string> Db1kHz { get; set; }
        public KeyValuePair<double, string> Db2kHz { get; set; }
        public KeyValuePair<double, string> Db4kHz { get; set; }
        public KeyValuePair<double, string> Db8kHz { get; set; }
        /// <summary>
        /// Price and its state are stored as text, not numbers.
        /// </summary>
        public string TotalPrice { get; set; }
        public string PriceState { get; set; }
        public int Index { get; set; }
        public string Serie { get; set; }
        public string SerieAlias { get; set; }
        public string Key { get; set; }
        public string PriceKey { get; set; }
        /// <summary>
        /// Product and SplitInfo stay null until a caller sets them.
        /// </summary>
        public ProductData Product { get; set; }
        public IOCSplitInfo SplitInfo { get; set; }
        public string ResonatorConstruction { get; set; }
        public bool HasPerforationPlate { get; set; }
        public double Weight { get; set; }
    }
}
