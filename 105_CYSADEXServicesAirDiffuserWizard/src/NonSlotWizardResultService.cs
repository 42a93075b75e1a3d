/*
 * Turns each wrapped product of the chosen series into room wizard results. Products are processed
 * in parallel: each steps through its order code variants and asks its own ArrangementService for
 * arrangements. The pooled results are then reduced to one per primary key. Progress text from
 * this service and from every ArrangementService leaves through OnNextPatternMessage, raised from
 * worker threads during the parallel part.
 */
using CYSADEX.Business.Product;
using CYSADEX.Core.Extensions;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.Arrangements;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using Tools.Interchange.OrderCode;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    public class NonSlotWizardResultService : GenericResultsService
    {
        public NonSlotWizardResultService()
        {
        }
        public NonSlotWizardResultService(bool withImageKey) : base(withImageKey)
        {

        }
        protected override SortedList<string, RoomWizardResult> GenerateGenericSeriesDiffusers(RoomWizardDataBase wizardData)
        {
            var productWrappers = LoadProducts(wizardData.ProductSelectionData.DiffuserType, wizardData.SerieId);
            
            return GenerateSolution(wizardData, productWrappers);
        }
        private SortedList<string, RoomWizardResult> GenerateSolution(RoomWizardDataBase wizardData, 
            IEnumerable<WizardWrapper> productWrappers)
        {
            // Results from all threads are pooled in a concurrent bag and merged into the
            // SortedList only after the parallel work ends, since SortedList is not thread-safe.
            var results = new SortedList<string, RoomWizardResult>();

            var preResults = new ConcurrentBag<RoomWizardResult>();

            NotifyPatternMessage("Initializing next product...");

            productWrappers
                .AsParallel()
                .ForAll(genericProduct =>
                {
                    ProductConfigurationSettings configurationSettings;

                    // Looks up the product's settings again. With no serie id it takes the first
                    // configuration of the diffuser type whose series equals the wrapper's series
                    // exactly; otherwise it takes the single configuration for that series.
                    if (wizardData.SerieId == 0)
                    {
                        configurationSettings = ProductConfigurations
                                .LoadProductsConfigurations(wizardData.ProductSelectionData.DiffuserType)
                                .FirstOrDefault(s => s.Serie.Equals(genericProduct.Serie));
                    }
                    else
                    {
                        configurationSettings = ProductConfigurations.SingleBySerie(genericProduct.Serie);
                    }

                    // One service per product, so no arrangement service is shared across threads.
                    var service = new ArrangementService(wizardData);
                    service.OnNextPatternMessage += this.Arrangements_OnNextPatternMessage;

                    var processedOcs = 0;
                    // Go through all the variants defined in the current row:
                    while (genericProduct.NextVariant())
                    {
                        WriteLine("-----VARIATION: " + genericProduct.Product.Ordercode.CurrentPresentation);

                        var arrangementsResult = service.Arrangements(configurationSettings, genericProduct);

                        foreach (var (_, item2) in arrangementsResult)
                        {
                            preResults.Add(ResultWithImage(item2, genericProduct.Product));
                        }

                        NotifyPatternMessage($"{genericProduct.Product.Ordercode.CurrentPresentation}: Loading next OC Option");

                        // Only variants that produced at least one arrangement count toward the
                        // limit.
                        if (arrangementsResult.Count > 0)
                        {
                            processedOcs++;
                        }

                        // ProcessedOcs used to stop generating results if a limit is set
                        if (wizardData.VariantsPerSeries > 0 && processedOcs >= wizardData.VariantsPerSeries)
                        {
                            // With VariantsPerSeries 3, the loop ends after the third variant that
                            // gave results; a value of 0 or less lets every variant run.
                            break;
                        }
                    }

                });

            // Keeps, for each primary key, the result with the lowest vL: a stored result is
            // replaced when a later one has a smaller vL, so a stored 0.3 gives way to 0.2 but
            // stays against 0.4. Among equal vL values the first one enumerated from the bag
            // stays, and bag order is not fixed.
            foreach (var preResult in preResults)
            {
                if (results.ContainsKey(preResult.PrimaryKey) && results[preResult.PrimaryKey].vL > preResult.vL)
                {
                    results.Remove(preResult.PrimaryKey);
                }

                if (!results.ContainsKey(preResult.PrimaryKey))
                {
                    results.Add(preResult.PrimaryKey, preResult);
                }
            }

            NotifyPatternMessage("Done");

            return results;
        }

        private void Arrangements_OnNextPatternMessage(object sender, string e)
        {
            NotifyPatternMessage(e);
        }
    }
}
