using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using Tools.Interchange.AirDiffusor;
using Tools.Interchange.OrderCode;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    using System;

    /// <summary>
    /// Per-series wizard settings: row strategies, relevant order code options and which option
    /// gives the grid size.
    /// </summary>
    public class ProductConfigurationSettings
    {
        public string Serie { get; set; }

        /// <summary>
        /// Guid.Empty means the series has no multi-row strategy, so strategy switching is
        /// disabled.
        /// </summary>
        public Guid MultiRowStrategy { get; set; } = Guid.Empty;

        public Guid SingleRowStrategy { get; set; }

        public OrderCodeOptionReference[] RelevantOptions { get; set; }

        public int RelevantOptionIdGridSize { get; set; }
        
        /// <summary>
        /// Defaults to accepting every order code.
        /// </summary>
        public Func<IOrderCode, bool> ValidOrderCodeCheck { get; set; } = s => true;

        public ProductConfigurationSettings(string serie, Guid singleRowStrategy, Guid multiRowStrategy,
            OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize)
        {
            Serie = serie;
            SingleRowStrategy = singleRowStrategy;
            MultiRowStrategy = multiRowStrategy;
            RelevantOptions = relevantOptions;
            RelevantOptionIdGridSize = relevantOptionIdGridSize;
        }

        /// <summary>
        /// Single-strategy form; MultiRowStrategy stays Guid.Empty.
        /// </summary>
        public ProductConfigurationSettings(string serie, Guid defaultStrategy,
            OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize)
        {
            Serie = serie;
            RelevantOptions = relevantOptions;
            SingleRowStrategy = defaultStrategy;
            RelevantOptionIdGridSize = relevantOptionIdGridSize;
        }

        public ProductConfigurationSettings(string serie, Guid singleRowStrategy, 
            Guid multiRowStrategy,
            OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize,
            Func<IOrderCode, bool> validOrderCodeCheck) : this(serie, singleRowStrategy, multiRowStrategy, relevantOptions, relevantOptionIdGridSize)
        {
            // A null check keeps the accept-all default.
            if (validOrderCodeCheck != null)
            {
                ValidOrderCodeCheck = validOrderCodeCheck;
            }
        }
    }
}
