/*
 * Holds the per-series settings for the air-water wizard: the series name, two water-temperature
 * ids, the relevant order-code options with their grid size, and a check that decides whether an
 * order code is valid.
 */
using System;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic
{
    public class AirWaterSystemConfigurationSettings
    {
        public string Serie { get; set; }
        public Guid CoolAndHeatWaterTemp { get; set; }
        public Guid CoolWaterTemp { get; set; } = Guid.Empty;
        public OrderCodeOptionReference[] RelevantOptions { get; set; }
        public int RelevantOptionIdGridSize { get; set; }
        /// <summary>
        /// The default check accepts every order code.
        /// </summary>
        public Func<IOrderCode, bool> ValidOrderCodeCheck { get; set; } = (s) => true;

        public AirWaterSystemConfigurationSettings(string serie, Guid coolAndHeatWaterTemp, Guid coolWaterTemp, OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize)
        {
            Serie = serie;
            CoolAndHeatWaterTemp = coolAndHeatWaterTemp;
            CoolWaterTemp = coolWaterTemp;
            RelevantOptions = relevantOptions;
            RelevantOptionIdGridSize = relevantOptionIdGridSize;
        }

        /// <summary>
        /// This overload sets only the combined temperature id, so CoolWaterTemp stays Guid.Empty
        /// and ValidOrderCodeCheck keeps its accept-all default.
        /// </summary>
        public AirWaterSystemConfigurationSettings(string serie, Guid defaultStrategy,  OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize)
        {
            Serie = serie;
            RelevantOptions = relevantOptions;
            CoolAndHeatWaterTemp = defaultStrategy;
            RelevantOptionIdGridSize = relevantOptionIdGridSize;
        }

        public AirWaterSystemConfigurationSettings(string serie, Guid coolAndHeatWaterTemp, Guid coolWaterTemp, OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize, Func<IOrderCode, bool> validOrderCodeCheck) : this(serie, coolAndHeatWaterTemp, coolWaterTemp, relevantOptions, relevantOptionIdGridSize)
        {
            // Passing null keeps the accept-all default check set by the initializer.
            ValidOrderCodeCheck = validOrderCodeCheck ?? ValidOrderCodeCheck;
        }
    }
}
