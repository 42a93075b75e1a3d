/*
 * Holds one series' wizard configuration: the solver strategies for single-row and multi-row
 * layouts, the order code options that define its variants, which of those options gives the grid
 * size, and optional order-code checks. Every constructor path ends by renumbering copies of the
 * option references by position. ProductWrapper uses those ids to map references to live options
 * and to pick the grid size option.
 */
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using Tools.Interchange.AirDiffusor;
using Tools.Interchange.OrderCode;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    using System;
    using System.Linq;

    public class ProductConfigurationSettings
    {
        public string Serie { get; set; }

        /// <summary>
        /// Guid.Empty means no multi-row strategy; ProductWrapper then reports no strategy switch.
        /// </summary>
        public Guid MultiRowStrategy { get; set; } = Guid.Empty;

        public Guid SingleRowStrategy { get; set; }

        public OrderCodeOptionReference[] RelevantOptions { get; set; }

        /// <summary>
        /// Id of the relevant option that gives grid sizes; a negative value leaves the wrapper
        /// with no available sizes. Constructors without this argument use the last index, for
        /// example 2 for three options, or -1 for none.
        /// </summary>
        public int RelevantOptionIdGridSize { get; set; }
        
        /// <summary>
        /// Accepts every order code by default; a null passed to the last constructor keeps this
        /// default.
        /// </summary>
        public Func<IOrderCode, bool> ValidOrderCodeCheck { get; set; } = s => true;

        public bool IsModelRequired { get; set; }

        /// <summary>
        /// Stays null unless given to the first constructor.
        /// </summary>
        public Func<IOrderCode, bool> HasDiffuserSizeRestriction { get; set; }

        /// <summary>
        /// The series configurations' form: the last relevant option gives the grid size.
        /// </summary>
        public ProductConfigurationSettings(string serie, Guid singleRowStrategy, Guid multiRowStrategy,
            OrderCodeOptionReference[] relevantOptions, bool isModelRequired = false,
            Func<IOrderCode, bool> hasDiffuserSizeRestriction = null)
            : this(serie, singleRowStrategy, multiRowStrategy, relevantOptions, relevantOptions.Length - 1)
        {
            IsModelRequired = isModelRequired;
            HasDiffuserSizeRestriction = hasDiffuserSizeRestriction;
        }

        /// <summary>
        /// Single-strategy form, so MultiRowStrategy stays Guid.Empty.
        /// </summary>
        public ProductConfigurationSettings(string serie, Guid defaultStrategy, OrderCodeOptionReference[] relevantOptions)
            : this(serie, defaultStrategy, relevantOptions, relevantOptions.Length - 1)
        {
        }

        public ProductConfigurationSettings(string serie, Guid singleRowStrategy, Guid multiRowStrategy,
            OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize)
        {
            Serie = serie;
            SingleRowStrategy = singleRowStrategy;
            MultiRowStrategy = multiRowStrategy;
            RelevantOptions = relevantOptions;
            RelevantOptionIdGridSize = relevantOptionIdGridSize;
            // Numbering runs after RelevantOptions is assigned, because it replaces that array.
            NumberReferences();
        }

        public ProductConfigurationSettings(string serie, Guid defaultStrategy,
            OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize)
        {
            Serie = serie;
            RelevantOptions = relevantOptions;
            SingleRowStrategy = defaultStrategy;
            RelevantOptionIdGridSize = relevantOptionIdGridSize;
            NumberReferences();
        }

        /// <summary>
        /// A reference's id is its place among the relevant options, which the wrapper's options
        /// and the grid size index take; each settings object numbers copies of the references it
        /// is given, so a reference shared with other settings keeps its own number.
        /// </summary>
        private void NumberReferences()
        {
            RelevantOptions = RelevantOptions.Select((r, i) => new OrderCodeOptionReference(r.PartKey, r.OptionKey, r.SignatureDenyFilter) { Id = i }).ToArray();
        }

        public ProductConfigurationSettings(string serie, Guid singleRowStrategy, 
            Guid multiRowStrategy,
            OrderCodeOptionReference[] relevantOptions, int relevantOptionIdGridSize,
            Func<IOrderCode, bool> validOrderCodeCheck) : this(serie, singleRowStrategy, multiRowStrategy, relevantOptions, relevantOptionIdGridSize)
        {
            if (validOrderCodeCheck != null)
            {
                ValidOrderCodeCheck = validOrderCodeCheck;
            }
        }
    }
}
