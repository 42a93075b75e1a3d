/*
 * Holds two fixed lookup tables of silencer configuration settings, keyed by product group, and
 * hands one of them out on request. Both tables are static and are built once when the type is
 * first used, so every instance shares the same lists. Each entry pairs a product name, a GUID, an
 * attenuator type and an array of order-code option references. Most product-table entries add a
 * second array, while every wizard-table entry has just one. Only the Silencers group is a key in
 * either table. Names such as MS-2014 and XS-2014 appear twice, and several entries share a GUID,
 * so neither the name nor the GUID alone identifies a single entry.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Core.Model.OC;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.Services.Interfaces;
using Tools.Interchange.OrderCode;

namespace CYSADEX.Services.SilencersWizards.Generic.Services
{
    /// <summary>
    /// The settings to configurated the behazvior of the silencer wizard
    /// </summary>
    public class SilencerConfigurationHelper : ISilencersConfiguration
    {
        /// <summary>
        /// Constraints of analyze and optimizer
        /// </summary>
        private static Dictionary<eProductGroupType, List<SilencerConfigurationSettings>> wizardRelevantConfiguration { get; }
            = new Dictionary<eProductGroupType, List<SilencerConfigurationSettings>>
            {
                {
                    eProductGroupType.Silencers,
                    new List<SilencerConfigurationSettings>
                    {
                        #region MS

                        new SilencerConfigurationSettings(
                            "MS-2014",
                            Guid.Parse("D5D54E20-A1BE-4B1B-A982-09668FC75299"),
                            AttenuatorType.Rectangular,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "05"), // 05 - Profile MS
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn        
                            }),

                        new SilencerConfigurationSettings(
                            "XS-2014",
                            Guid.Parse("D5D54E20-A1BE-4B1B-A982-09668FC75299"),
                            AttenuatorType.Rectangular,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "05"), // 05 - Profile MS
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                            
                            }),

                        #endregion

                        #region NM

                        new SilencerConfigurationSettings(
                            "MS-2014",
                            Guid.Parse("C4A96AC6-1601-4A50-8172-C975F635985B"),
                            AttenuatorType.Round,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "05"), // 05 - Profile MS    
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                            
                            }),

                        new SilencerConfigurationSettings(
                            "XS-2014",
                            Guid.Parse("C4A96AC6-1601-4A50-8172-C975F635985B"),
                            AttenuatorType.Round,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "05"), // 05 - Profile MS 
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                              
                            }),

                        #endregion

                        #region CB

                        new SilencerConfigurationSettings(
                            "CB-2014",
                            Guid.Parse("30710125-CA3C-4615-A57B-1FBE0BCFC53A"),
                            AttenuatorType.RectangularProtectedWithSteel,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "01"), // 01 - Applicationsgruppe  Air               
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern CB
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common
                            }),

                        #endregion

                        #region CF

                        new SilencerConfigurationSettings(
                            "CF-2014",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RoundProtectedWithSteel,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "01"), // 01 - Applicationsgruppe  Air   
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common
                            }),

                        #endregion

                        #region CAK

                        new SilencerConfigurationSettings(
                            "CAK-2014",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RectangularProtectedWithMineralWool,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common

                            }),

                        #endregion

                        #region CA

                        new SilencerConfigurationSettings(
                            "CA-2014_CZ",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RoundProtectedWithMineralWool,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03"), // 03 - Builder  Common
                                new OrderCodeOptionReference("02", "04")
                            }),

                        #endregion

                        #region CK

                        new SilencerConfigurationSettings(
                            "CK-2014_CZ",
                            Guid.Parse("30710125-CA3C-4615-A57B-1FBE0BCFC53A"),
                            AttenuatorType.RectangularProtectedWithMineralWoolCz,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03"), // 03 - Builder  Common
                                new OrderCodeOptionReference("02", "04")

                            })

                        #endregion
                    }
                }
            };

        /// <summary>
        ///     Constraints of the products
        /// </summary>
        private static Dictionary<eProductGroupType, List<SilencerConfigurationSettings>> productRelevantConfiguration { get; }
            = new Dictionary<eProductGroupType, List<SilencerConfigurationSettings>>
            {
                {
                    eProductGroupType.Silencers,
                    new List<SilencerConfigurationSettings>
                    {
                        #region MS

                        new SilencerConfigurationSettings(
                            "MS-2014",
                            Guid.Parse("D5D54E20-A1BE-4B1B-A982-09668FC75299"),
                            AttenuatorType.Rectangular,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "05") // 05 - Profile MS
                            },
                            new[]
                            {
                                new OrderCodeOptionReference("01", "02"), // 02 - Profile QJ
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                              
                            }),

                        new SilencerConfigurationSettings(
                            "XS-2014",
                            Guid.Parse("D5D54E20-A1BE-4B1B-A982-09668FC75299"),
                            AttenuatorType.Rectangular,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "05") // 05 - Profile MS
                            },
                            new[]
                            {
                                new OrderCodeOptionReference("01", "02"), // 02 - Profile QJ
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                              
                            }),

                        #endregion

                        #region NM

                        new SilencerConfigurationSettings(
                            "MS-2014",
                            Guid.Parse("C4A96AC6-1601-4A50-8172-C975F635985B"),
                            AttenuatorType.Round,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "02"), // 02 - Profile QJ  
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                              
                            }),

                        new SilencerConfigurationSettings(
                            "XS-2014",
                            Guid.Parse("C4A96AC6-1601-4A50-8172-C975F635985B"),
                            AttenuatorType.Round,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "02"), // 02 - Profile QJ    
                                new OrderCodeOptionReference("03", "01") // 01 - AlZn                              

                            }),

                        #endregion

                        #region CA

                        new SilencerConfigurationSettings(
                            "CA-2014_CZ",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RoundProtectedWithMineralWool,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03"), // 03 - Builder  Common
                                new OrderCodeOptionReference("02", "04")
                            },
                            new[]
                            {
                                new OrderCodeOptionReference("01", "03"),

                            }),

                        #endregion

                        #region CK

                        new SilencerConfigurationSettings(
                            "CK-2014_CZ",
                            Guid.Parse("30710125-CA3C-4615-A57B-1FBE0BCFC53A"),
                            AttenuatorType.RectangularProtectedWithMineralWoolCz,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03"), // 03 - Builder  Common
                                new OrderCodeOptionReference("02", "04")

                            },
                            new[]
                            {
                                new OrderCodeOptionReference("01", "03"),
                            }),

                        #endregion

                        #region CAH

                        new SilencerConfigurationSettings(
                            "CAH-2014",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RoundProtectedWithMineralWool,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "01"), // 01 - Applicationsgruppe  Air               
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common
                            }),

                        #endregion

                        #region CB

                        new SilencerConfigurationSettings(
                            "CB-2014",
                            Guid.Parse("30710125-CA3C-4615-A57B-1FBE0BCFC53A"),
                            AttenuatorType.RectangularProtectedWithSteel,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "01"), // 01 - Applicationsgruppe  Air               
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern CB
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common
                            },
                            new[]
                            {
                                new OrderCodeOptionReference("04", "01"), // 01 - double skin
                            }),

                        #endregion

                        #region CF

                        new SilencerConfigurationSettings(
                            "CF-2014",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RoundProtectedWithSteel,
                            new[]
                            {
                                new OrderCodeOptionReference("01", "01"), // 01 - Applicationsgruppe  Air  
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common
                            },
                            new[]
                            {
                                new OrderCodeOptionReference("04", "01"), // 01 - with Steel sheet
                            }),

                        #endregion

                        #region CAK

                        new SilencerConfigurationSettings(
                            "CAK-2014",
                            Guid.Parse("90BCC0ED-B80C-49E6-B17F-6F3DF92F9112"),
                            AttenuatorType.RectangularProtectedWithMineralWool,
                            new[]
                            {
                                new OrderCodeOptionReference("02", "01"), // 01 - Absorberkern
                                new OrderCodeOptionReference("02", "03") // 03 - Builder  Common
                            },
                            new[]
                            {
                                new OrderCodeOptionReference("03", "01"), // 01 - absorber tunnel from MS-long/short
                                new OrderCodeOptionReference("04", "01"), // 01 - with Steel sheet

                            })

                        #endregion
                        ,
                    }
                }
            };


        /// <summary>
        /// The flag picks the table: true selects the wizard constraints and false the product
        /// constraints. For Silencers, true returns the nine-entry wizard list starting with
        /// MS-2014, and false returns the ten-entry product list. The list handed back is the same
        /// object stored in the static table, not a copy. Adding to, removing from or reordering it
        /// therefore changes what every later caller on any instance receives.
        /// </summary>
        public List<SilencerConfigurationSettings> LoadProductsConfigurations(bool wizardConfiguration, eProductGroupType productType)
        {
            if (wizardConfiguration)
            {
                // The key is checked before indexing, because indexing a missing key of a
                // Dictionary throws KeyNotFoundException.
                if (wizardRelevantConfiguration.ContainsKey(productType))
                    return wizardRelevantConfiguration[productType];

            }
            else
            {
                // Same lookup against the product table. Its entries differ from the wizard
                // table's in which option references they carry. The product table also contains a
                // CAH-2014 entry that the wizard table lacks.
                if (productRelevantConfiguration.ContainsKey(productType))
                    return productRelevantConfiguration[productType];
            }

            // Any group other than Silencers, whichever table was chosen, ends here. Callers get a
            // new empty list each time rather than null, and anything added to it is not kept.
            return new List<SilencerConfigurationSettings>();
        }
    }
}
