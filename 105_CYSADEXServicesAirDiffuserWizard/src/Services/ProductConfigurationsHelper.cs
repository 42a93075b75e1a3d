/*
 * Holds a fixed, in-memory table of product series grouped by product group type, and answers
 * lookups against it, some of them joined with database rows. Each series entry carries one or two
 * GUIDs and a set of order code option references, each a part id and an option id with an
 * optional predicate on SignaturKey. Some entries also carry a model-required flag and a size
 * restriction delegate. LoadProductsConfigurations and the string overload of SingleBySerie read
 * only the table. The int overload of SingleBySerie and GetSeries first resolve repositories
 * through ServiceLocator.Current, so a locator must be configured before they run.
 */
namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.Services {
    using CommonServiceLocator;

    using CYSADEX.Core;
    using CYSADEX.Core.Model.OC;
    using CYSADEX.Core.ProductData;
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Implementations;
    using CYSADEX.Data.Models;
    using CYSADEX.Services.AirDiffuser.Wizards.Generic.Services.Interfaces;

    using Tools.Interchange.OrderCode;
    using OrderCodeOptionReference = CYSADEX.Core.Model.OC.OrderCodeOptionReference;

    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Implements IProductConfigurations with no instance state; every member reads the one static
    /// table below, so any number of instances behave alike and see each other's changes to it.
    /// </summary>
    public class ProductConfigurationsHelper : IProductConfigurations {
        /// <summary>
        /// Series table keyed by group, with HighThrowFlow, WallDiffuser and ChilledCeiling as its
        /// only three keys. The property has no setter, but the dictionary and its lists stay
        /// mutable, and LoadProductsConfigurations returns the lists by reference. A caller that
        /// adds or removes entries therefore changes every later lookup in the process. Each series
        /// name appears once across all groups, even ignoring case, which keeps the First lookups
        /// below unambiguous. SingleBySerie and GetSeries match names case-insensitively, but
        /// BySerie matches them exactly, so a new name must be spelled as callers pass it.
        /// </summary>
        private static Dictionary<eProductGroupType, List<ProductConfigurationSettings>> wizardRelevantConfiguration { get; } = new Dictionary<eProductGroupType, List<ProductConfigurationSettings>> {
            {
                eProductGroupType.HighThrowFlow,
                new List<ProductConfigurationSettings> {
                                                           new ProductConfigurationSettings(
                                                               "AIRNAMIC-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01"),
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               },
                                                               isModelRequired: true,
                                                               hasDiffuserSizeRestriction: s =>
                                                                       {
                                                                       // Size restriction for this series: it returns false
                                                                       // only when option 01 of part 01 presents exactly
                                                                       // "R" and part 02 presents exactly "600". Any other
                                                                       // pair returns true, for example "R" with "625", or
                                                                       // "Q" with "600". Both comparisons use string.Equals
                                                                       // without a comparison type, which is ordinal and
                                                                       // case-sensitive, so "r" does not count as "R".
                                                                       return !s.GetPart("01").GetOption("01").CurrentPresentation
                                                                                   .Equals("R")
                                                                              || !s.GetPart("02").CurrentPresentation
                                                                                       .Equals("600");
                                                                   }),
                                                           new ProductConfigurationSettings(
                                                               "FD-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "RFD-2014",
                                                               Guid.Parse("e4018b97-d7ff-4656-89af-0cafee2cb53d"),
                                                               Guid.Parse("21c3d4dc-c5b5-4138-b9c9-18f4aed8bbe1"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "02"),
                                                                   new OrderCodeOptionReference("02", "02")
                                                               },
                                                               isModelRequired: true),
                                                           new ProductConfigurationSettings(
                                                               "TDF-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "TDV-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "VDW-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "XARTO-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01", s => !s.SignaturKey.StartsWith("Q")),
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               },
                                                               isModelRequired: true),
                                                           new ProductConfigurationSettings(
                                                               "TID-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "WD-2014",
                                                               Guid.Parse("ba195867-7ccc-4932-b232-000000000001"),
                                                               Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "Orion-LS-2014",
                                                               Guid.Parse("b00263a5-ea82-4a17-b857-e5a88579d827"),
                                                               Guid.Parse("890f2c8f-7d17-4575-ba49-e20d57764fef"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "Orion-LL-2014",
                                                               Guid.Parse("769c70d6-a6cc-4b4e-89f4-2b6ab0d2d509"),
                                                               Guid.Parse("0bc5f961-5215-4762-9862-7e4bd095dfd7"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("03", "05")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "Orion-OL-2014",
                                                               Guid.Parse("769c70d6-a6cc-4b4e-89f4-2b6ab0d2d509"),
                                                               Guid.Parse("0bc5f961-5215-4762-9862-7e4bd095dfd7"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01", s => s.SignaturKey.StartsWith("R")),
                                                                   new OrderCodeOptionReference("03", "05")
                                                               },
                                                               isModelRequired: true),
                                                           new ProductConfigurationSettings(
                                                               "Orion-OS-2014",
                                                               Guid.Parse("b00263a5-ea82-4a17-b857-e5a88579d827"),
                                                               Guid.Parse("890f2c8f-7d17-4575-ba49-e20d57764fef"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01", s => s.SignaturKey.StartsWith("R")),
                                                                   new OrderCodeOptionReference("02", "01")
                                                               },
                                                               isModelRequired: true)
                                                       }
            },
            {
                eProductGroupType.WallDiffuser,
                new List<ProductConfigurationSettings> {
                                                           new ProductConfigurationSettings(
                                                               "ADLR-2014",
                                                               Guid.Parse("af515597-1c2b-4348-9149-f2248f986fa2"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "02")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "ADLQ-2014",
                                                               Guid.Parse("af515597-1c2b-4348-9149-f2248f986fa2"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "DLQ-2014",
                                                               Guid.Parse("af515597-1c2b-4348-9149-f2248f986fa2"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "DLQL-2014",
                                                               Guid.Parse("af515597-1c2b-4348-9149-f2248f986fa2"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "DLQ-AK-2014",
                                                               Guid.Parse("af515597-1c2b-4348-9149-f2248f986fa2"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01", s => s.SignaturKey.Equals("625"))
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "Orion-PTVL-2014",
                                                               Guid.Parse("fcf3ff27-0d53-4152-bab9-733435f0fe3e"),
                                                               Guid.Parse("fcf3ff27-0d53-4152-bab9-733435f0fe3e"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("03", "05")
                                                               },
                                                               isModelRequired: false),
                                                           new ProductConfigurationSettings(
                                                               "DD-2014",
                                                               Guid.Parse("26337657-fbe3-4597-83c2-9dba4a3b53e2"),
                                                               Guid.Parse("26337657-fbe3-4597-83c2-9dba4a3b53e2"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "ADT-2014",
                                                               Guid.Parse("5408390d-8e27-42e8-b33e-184edfe5eb3f"),
                                                               Guid.Parse("5408390d-8e27-42e8-b33e-184edfe5eb3f"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "04", s => !s.SignaturKey.StartsWith("AG")),
                                                                   new OrderCodeOptionReference("02", "01")
                                                               },
                                                               isModelRequired: true),
                                                           new ProductConfigurationSettings(
                                                               "Tellus-LOEV-2014",
                                                               Guid.Parse("fcf3ff27-0d53-4152-bab9-733435f0fe3e"),
                                                               Guid.Parse("fcf3ff27-0d53-4152-bab9-733435f0fe3e"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "Tellus-LV-2014",
                                                               Guid.Parse("a2cf6a6f-1e19-4f49-92c5-b1508e692dc9"),
                                                               Guid.Parse("a2cf6a6f-1e19-4f49-92c5-b1508e692dc9"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               })
                                                       }
            },
            {
                eProductGroupType.ChilledCeiling,
                new List<ProductConfigurationSettings> {
                                                           new ProductConfigurationSettings(
                                                               "PL18-2014",
                                                               Guid.Parse("622682B7-5253-4917-96B9-4F30C48F5606"),
                                                               Guid.Parse("622682B7-5253-4917-96B9-4F30C48F5606"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01"),
                                                                   new OrderCodeOptionReference("02", "01"),
                                                                   new OrderCodeOptionReference("02", "02")
                                                               },
                                                               true,
                                                               s => s.GetPart("02").GetOption("01").CurrentPresentation.Equals(
                                                                   s.GetPart("02").GetOption("02").CurrentPresentation,
                                                                   StringComparison.CurrentCultureIgnoreCase)),
                                                           new ProductConfigurationSettings(
                                                               "PL35-2014",
                                                               Guid.Parse("622682B7-5253-4917-96B9-4F30C48F5606"),
                                                               Guid.Parse("622682B7-5253-4917-96B9-4F30C48F5606"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01"),
                                                                   new OrderCodeOptionReference("02", "01"),
                                                                   new OrderCodeOptionReference("02", "02")
                                                               },
                                                               true,
                                                               s => s.GetPart("02").GetOption("01").CurrentPresentation.Equals(
                                                                   s.GetPart("02").GetOption("02").CurrentPresentation,
                                                                   StringComparison.CurrentCultureIgnoreCase)),
                                                           new ProductConfigurationSettings(
                                                               "PL50-2014",
                                                               Guid.Parse("622682B7-5253-4917-96B9-4F30C48F5606"),
                                                               Guid.Parse("622682B7-5253-4917-96B9-4F30C48F5606"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01"),
                                                                   new OrderCodeOptionReference("02", "01"),
                                                                   new OrderCodeOptionReference("02", "02")
                                                               },
                                                               true,
                                                               s => s.GetPart("02").GetOption("01").CurrentPresentation.Equals(
                                                                   s.GetPart("02").GetOption("02").CurrentPresentation,
                                                                   StringComparison.CurrentCultureIgnoreCase)),
                                                           new ProductConfigurationSettings(
                                                               "VSD15-2014",
                                                               Guid.Parse("A99279F2-E8C5-469C-98A7-F5605ACE92C4"),
                                                               Guid.Parse("C2A046A9-8C91-4645-8593-97F26DD3B218"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("02", "01")
                                                               }),
                                                           new ProductConfigurationSettings(
                                                               "VSD35-2014",
                                                               Guid.Parse("A99279F2-E8C5-469C-98A7-F5605ACE92C4"),
                                                               Guid.Parse("C2A046A9-8C91-4645-8593-97F26DD3B218"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01"),
                                                                   new OrderCodeOptionReference("02", "01", s => !s.SignaturKey.Equals("1050"))
                                                               },
                                                               hasDiffuserSizeRestriction: s => {
                                                                                                  // Parses the presentation of option 01 of part 01 as
                                                                                                  // an integer and picks from it the prefix that part
                                                                                                  // 02's presentation must start with. int.Parse
                                                                                                  // throws a FormatException for a non-numeric
                                                                                                  // presentation, so this delegate needs a number
                                                                                                  // there. A value such as "03" parses to 3 and
                                                                                                  // reaches the third case.
                                                                                                  switch (
                                                                                                      int.Parse(
                                                                                                          s.GetPart("01")
                                                                                                              .GetOption("01").CurrentPresentation)) {
                                                                                                      // For value 1 the restriction holds only when part
                                                                                                      // 02 starts with "1050x98"; for example, "1050x98"
                                                                                                      // returns true and "1050x123" returns false.
                                                                                                      case 1:
                                                                                                          return s.GetPart("02").CurrentPresentation.StartsWith("1050x98");

                                                                                                      // Cases 2 to 4 follow the same pattern with the
                                                                                                      // prefixes 1050x123, 1050x138 and 1050x158.
                                                                                                      // StartsWith is called without a StringComparison,
                                                                                                      // so it compares using the current culture.
                                                                                                      case 2:
                                                                                                          return s.GetPart("02").CurrentPresentation.StartsWith("1050x123");

                                                                                                      case 3:
                                                                                                          return s.GetPart("02").CurrentPresentation.StartsWith("1050x138");

                                                                                                      case 4:
                                                                                                          return s.GetPart("02").CurrentPresentation.StartsWith("1050x158");
                                                                                                  }

                                                                                                  // Any parsed value other than 1 to 4, including 0 or
                                                                                                  // a negative number, skips every case and leaves the
                                                                                                  // restriction true whatever part 02 presents.
                                                                                                  return true;
                                                                                              },
                                                               isModelRequired: true),
                                                           new ProductConfigurationSettings(
                                                               "VSD50-2014",
                                                               Guid.Parse("A99279F2-E8C5-469C-98A7-F5605ACE92C4"),
                                                               Guid.Parse("C2A046A9-8C91-4645-8593-97F26DD3B218"),
                                                               new[] {
                                                                   new OrderCodeOptionReference("01", "01"),
                                                                   new OrderCodeOptionReference("02", "01", s => !s.SignaturKey.Equals("1050"))
                                                               },
                                                               hasDiffuserSizeRestriction: s => {
                                                                                                  // Same parse as the VSD35 delegate, but with only
                                                                                                  // two cases. A presentation of "3" or "4", which
                                                                                                  // VSD35 maps to prefixes, falls through to true
                                                                                                  // here.
                                                                                                  switch (
                                                                                                      int.Parse(
                                                                                                          s.GetPart("01")
                                                                                                              .GetOption("01").CurrentPresentation)) {
                                                                                                      // Value 1 needs part 02 to start with "1050x123" and
                                                                                                      // value 2 needs "1050x158"; for example, value 2
                                                                                                      // with part 02 "1050x123-..." returns false.
                                                                                                      case 1:
                                                                                                          return s.GetPart("02").CurrentPresentation.StartsWith("1050x123");

                                                                                                      case 2:
                                                                                                          return s.GetPart("02").CurrentPresentation.StartsWith("1050x158");
                                                                                                  }

                                                                                                  // Values other than 1 and 2 return true.
                                                                                                  return true;
                                                                                              },
                                                               isModelRequired: true)
                                                       }
            }
            };

        /// <summary>
        /// Returns the table's own list for a known group, so any changes a caller makes to it
        /// persist in the static table for all instances. For a group type that is not one of the
        /// three keys it returns a new empty list rather than null, and each such call gets a
        /// separate list.
        /// </summary>
        public List<ProductConfigurationSettings> LoadProductsConfigurations(eProductGroupType diffuserType) {
            // Checked first because the dictionary indexer throws KeyNotFoundException for a
            // missing key.
            if (!wizardRelevantConfiguration.ContainsKey(diffuserType)) {
                return new List<ProductConfigurationSettings>();
            }

            // The list keeps declaration order, so within a group the series come back in the
            // order written above.
            return wizardRelevantConfiguration[diffuserType];
        }

        /// <summary>
        /// Flattens all groups in dictionary enumeration order and returns the first settings whose
        /// Serie matches, ignoring case under the invariant culture; for example, "orion-ls-2014"
        /// finds "Orion-LS-2014". First throws InvalidOperationException when nothing matches, so
        /// unlike the int overload this one never returns null. A null serie makes every Equals
        /// call return false, so it throws as well.
        /// </summary>
        public ProductConfigurationSettings SingleBySerie(string serie) => wizardRelevantConfiguration.SelectMany(kvp => kvp.Value)
            .First(v => v.Serie.Equals(serie, StringComparison.InvariantCultureIgnoreCase));

        /// <summary>
        /// Maps a database series id to its settings in two steps: it reads the SerieLegacy row
        /// with that SerieID, then looks up the row's SerieText in the static table the same way
        /// the string overload does. It returns null when no row has the id. It throws
        /// InvalidOperationException when the row exists but its SerieText is not in the table.
        /// </summary>
        public ProductConfigurationSettings SingleBySerie(int serieId) {
            // The repository is resolved again on every call from ServiceLocator.Current, so the
            // locator must already be set with an ISerieRepository registered.
            var serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            // The explicit cast to IRepository<SerieLegacy> is checked at runtime and throws
            // InvalidCastException if the registered repository does not implement that interface.
            // The query keeps only rows whose SerieID equals the argument and takes the first of
            // them, or null when there are none.
            var serieModel = ((IRepository<SerieLegacy>)serieRepository)
                .Where(new EqualCondition(SerieLegacy.Column.SerieID, serieId))
                .FirstOrDefault();

            // Needed because reading serieModel.SerieText below would otherwise throw a
            // NullReferenceException for an unknown id.
            if (serieModel == null) {
                return null;
            }
            
            // The match ignores case, so a database SerieText that differs from a table entry only
            // in case still finds it.
            return wizardRelevantConfiguration.SelectMany(kvp => kvp.Value).First(s => s.Serie.Equals(serieModel.SerieText, StringComparison.InvariantCultureIgnoreCase));
        }

        /// <summary>
        /// Finds the group and settings for a series name. For each group in enumeration order it
        /// looks for a setting whose Serie equals the argument under the string == operator, which
        /// is ordinal and case-sensitive, and returns the first group where one is found. So
        /// "fd-2014" finds nothing here, although SingleBySerie finds "FD-2014" for it. When no
        /// group matches, FirstOrDefault yields the default pair: Value is null and Key is the
        /// default of eProductGroupType. Callers must therefore test Value, not Key.
        /// </summary>
        public KeyValuePair<eProductGroupType, ProductConfigurationSettings> BySerie(string serie) {
            return wizardRelevantConfiguration.Select(kvp => new KeyValuePair<eProductGroupType, ProductConfigurationSettings>(
                                                          kvp.Key,
                                                          kvp.Value.FirstOrDefault(s => s.Serie == serie))).FirstOrDefault(kvp => kvp.Value != null);
        }

        /// <summary>
        /// Lists the series of one group for a country. It maps the country code to a market area
        /// and loads that area's node descriptions. It then keeps the database series whose
        /// SerieText names a series in the group, and keys each node Titel by SerieID. type is
        /// compared with each group key cast to int, so a number matching none of the three groups
        /// gives an empty dictionary.
        /// </summary>
        public Dictionary<int, string> GetSeries(int type, string countryCode) {
            // The market area decides which node descriptions are loaded, and so which series can
            // appear; a series with no description in that area is dropped by the join below.
            var marketArea = SettingsUnitsValues.GetMarketAreaForCountry(countryCode);
            // Resolved through ServiceLocator like the series repository, so both registrations
            // must exist before this method runs.
            var nodesDescriptions = ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>()
                .GetAllByMarketArea(marketArea);

            // Loads every series row and keeps a row when the group whose key casts to type holds
            // a setting with the same name, ignoring case under the invariant culture. The Select
            // casts each SerieLegacy through object to Serie. That cast is checked at runtime and
            // throws InvalidCastException for a row that is not a Serie. The join below casts back
            // to SerieLegacy to read SerieText and SerieID.
            var serieToBeShown = ((IRepository<SerieLegacy>)ServiceLocator.Current.GetInstance<ISerieRepository>()).GetAll()
                .Where(
                    s => wizardRelevantConfiguration.Where(p => (int)p.Key == type)
                        .Any(c => c.Value.Any(v => v.Serie.Equals(s.SerieText, StringComparison.InvariantCultureIgnoreCase)))).Select(s => (Serie)(object)s).ToList();

            // Inner join of SerieText with the node's Serie under default string equality, which
            // is exact and case-sensitive, unlike the filter above. For example, a row "fd-2014"
            // kept by the filter is dropped if its node says "FD-2014". Each match becomes a
            // SerieID to Titel pair. ToDictionary throws ArgumentException if two pairs share a
            // SerieID, as happens when one series has two node descriptions in the market area.
            var result = serieToBeShown.Join(nodesDescriptions, serie => ((SerieLegacy)serie).SerieText, node => node.Serie, (serie, node) => new KeyValuePair<int, string>(((SerieLegacy)serie).SerieID, node.Titel)).ToDictionary(k => k.Key, v => v.Value);

            // Never null: the result is empty when the group has no matching rows or the market
            // area has no descriptions for them.
            return result;
        }
    }
}
