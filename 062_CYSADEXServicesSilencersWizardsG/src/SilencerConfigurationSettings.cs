using CYSADEX.Core.Model.OC;
using CYSADEX.Productgroup.Silencers.Lib;
using System;

namespace CYSADEX.Services.SilencersWizards.Generic
{
    /// <summary>
    /// Holds the inputs for one series wizard; properties are settable, so values given to a
    /// constructor can be replaced afterwards.
    /// </summary>
    public class SilencerConfigurationSettings
    {
        /// <summary>
        ///     The serie we want to configure
        /// </summary>
        public string Serie { get; set; }

        /// <summary>
        ///     All the options we will evaluate in our configuration wizards
        /// </summary>
        public OrderCodeOptionReference[] RelevantOptions { get; set; }

        /// <summary>
        ///     Option references that will always stay the same
        /// </summary>
        public OrderCodeOptionReference[] ConstantOptions { get; set; }

        /// <summary>
        ///     Guids of our series. This one is used if no other guid is defined in configuration.
        /// </summary>
        public Guid DefaultStrategy { get; set; }

        /// <summary>
        ///     Guid for the Splitters AirwaysWidth.
        /// </summary>
        public Guid SplittersAirWayWidthStrategy { get; set; }

        /// <summary>
        ///     Casingtype of the current Calculator
        /// </summary>
        public AttenuatorType CasingType { get; set; }

        /// <summary>
        ///     Validator for custom validations of a complete ordercode, this method can be used  for badge checks
        /// </summary>
        public Func<Core.Model.IOC.IOrderCode, bool> ValidOrderCodeCheck { get; set; } = (s) => true;

        /// <summary>
        /// Every other constructor chains down to this one, so CasingType is always set; the other
        /// properties keep their defaults until a longer overload assigns them.
        /// </summary>
        public SilencerConfigurationSettings(AttenuatorType casingType)
        {
            CasingType = casingType;
        }

        public SilencerConfigurationSettings(string serie, Guid defaultStrategy, AttenuatorType casingType, OrderCodeOptionReference[] relevantOptions)
            : this(casingType)
        {
            Serie = serie;
            DefaultStrategy = defaultStrategy;
            RelevantOptions = relevantOptions;
        }

        /// <summary>
        /// ConstantOptions stays null when an overload without it is used, so readers must handle
        /// null as well as an empty array.
        /// </summary>
        public SilencerConfigurationSettings(string serie, Guid defaultStrategy, AttenuatorType casingType, OrderCodeOptionReference[] relevantOptions, OrderCodeOptionReference[] constantOptions)
            : this(serie, defaultStrategy, casingType, relevantOptions)
        {
            ConstantOptions = constantOptions;
        }

        /// <summary>
        /// SplittersAirWayWidthStrategy stays Guid.Empty in overloads that do not take it.
        /// </summary>
        public SilencerConfigurationSettings(string serie, Guid defaultStrategy, Guid splittersAirWayWidthStrategy, AttenuatorType casingType, OrderCodeOptionReference[] relevantOptions)
            : this(serie, defaultStrategy, casingType, relevantOptions)
        {
            SplittersAirWayWidthStrategy = splittersAirWayWidthStrategy;
        }

        public SilencerConfigurationSettings(string serie, Guid defaultStrategy, Guid splittersAirWayWidthStrategy, AttenuatorType casingType, OrderCodeOptionReference[] relevantOptions, OrderCodeOptionReference[] constantOptions)
            : this(serie, defaultStrategy, casingType, relevantOptions, constantOptions)
        {
            SplittersAirWayWidthStrategy = splittersAirWayWidthStrategy;
        }

        public SilencerConfigurationSettings(string serie, Guid defaultStrategy, AttenuatorType casingType, OrderCodeOptionReference[] relevantOptions, OrderCodeOptionReference[] constantOptions, Func<Core.Model.IOC.IOrderCode, bool> validOrderCodeCheck)
            : this(serie, defaultStrategy, casingType, relevantOptions, constantOptions)
        {
            // A null check leaves the default always-true validator in place, so
            // ValidOrderCodeCheck is never null and callers can invoke it without checking.
            if (validOrderCodeCheck != null) ValidOrderCodeCheck = validOrderCodeCheck;
        }

        public SilencerConfigurationSettings(string serie, Guid defaultStrategy, Guid splittersAirWayWidthStrategy, AttenuatorType casingType, OrderCodeOptionReference[] relevantOptions, OrderCodeOptionReference[] constantOptions, Func<Core.Model.IOC.IOrderCode, bool> validOrderCodeCheck)
            : this(serie, defaultStrategy, splittersAirWayWidthStrategy, casingType, relevantOptions, constantOptions)
        {
            // As above, passing null keeps the always-true default instead of clearing the
            // validator.
            if (validOrderCodeCheck != null) ValidOrderCodeCheck = validOrderCodeCheck;
        }
    }
}
