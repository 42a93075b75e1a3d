/*
 * Builds slot-diffuser wizard results by walking every variant of each product in parallel,
 * running the arrangement search on each variant and merging what it finds into a list sorted by
 * primary key. The wizard data selects the diffuser type and series, and GenerateSolution hands
 * each product to its own worker with its own SlotArrangementService. Each worker relays its
 * arrangement service's progress messages to NotifyPatternMessage and adds results with images to
 * a shared ConcurrentBag. The arrangement calls are serialized by a lock. Once every worker has
 * finished, AddPreliminaryResultToFinalResults copies the bag into the sorted list, keeping one
 * result per primary key.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using CommonServiceLocator;
using CYSADEX.Core.Extensions;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.Arrangements;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    /// <summary>
    /// This generic Service is uses pattern and strategy aggregation to provide solutions
    /// </summary>
    public class SlotWizardResultsService : GenericResultsService
    {
        /// <summary>
        /// Shared by every worker of one instance, so only one Arrangements call runs at a time
        /// across all products.
        /// </summary>
        private readonly object lockObject = new object();
        /// <summary>
        /// In the sections "#0;;' '" and "0.00;;' '", the third section prints a blank for a zero
        /// LWA or velocity. The empty middle section makes negative values use the first section's
        /// format with a minus sign.
        /// </summary>
        private readonly string sStatus = "{0,-50}; {1,-75}; AL={2,2:0} m; A={3,5:0.00} m, B={4,5:0.00} m, Volume flow={5,6:##0.0} l/s*m; Results: LWA= {6,6:#0;;' '} dB(A), v= {7,6:0.00;;' '} m/s";

        public SlotWizardResultsService()
        {
        }

        public SlotWizardResultsService(bool withImageKey)
            : base(withImageKey)
        {
        }

        protected override SortedList<string, RoomWizardResult> GenerateGenericSeriesDiffusers(RoomWizardDataBase wizardData)
        {
            var genericProducts = LoadProducts(wizardData.ProductSelectionData.DiffuserType, wizardData.SerieId);
            return GenerateSolution(wizardData, genericProducts);
        }

        /// <summary>
        /// Bag enumeration order is not defined, so when results share a primary key, which one is
        /// kept is not fixed.
        /// </summary>
        private void AddPreliminaryResultToFinalResults(SortedList<string, RoomWizardResult> finalResults, ConcurrentBag<RoomWizardResult> preliminaryResults)
        {
            foreach (var result in preliminaryResults)
            {
                WriteLine(result.PrimaryKey + "; " + result.Ordercode);
                // SortedList.Add throws on a duplicate key, so later results with an existing key
                // are skipped instead.
                if (!finalResults.ContainsKey(result.PrimaryKey))
                {
                    finalResults.Add(result.PrimaryKey, result);
                }
            }
        }

        private SortedList<string, RoomWizardResult> GenerateSolution(RoomWizardDataBase wizardData, IEnumerable<WizardWrapper> productWrappers)
        {
            var nonDominatedSortedResults = new SortedList<string, RoomWizardResult>();
            // Workers add to this bag concurrently. The SortedList is not thread-safe, so it is
            // filled only after all workers finish.
            var preResults = new ConcurrentBag<RoomWizardResult>();

            WriteLine(string.Format("ROOM WIZARD: Width={0}, Length={1}, vh1={2}, LWA={3}, V={4}",
                        wizardData.ArrangementData.Width.Value,
                        wizardData.ArrangementData.Length.Value,
                        wizardData.ComfortCriteriaData.AirVelocityTargetValue.Value,
                        wizardData.ComfortCriteriaData.SoundPowerLevelTargetValue.Value,
                        wizardData.ProductSelectionData.AirVolumeFlow.Value));

            // ForAll blocks until every product has been processed, so the merge below sees the
            // complete bag.
            productWrappers
                .AsParallel()
                .ForAll(genericProduct =>
                {
                    NotifyPatternMessage("Initializing next product...");
                    genericProduct.SetSerieAvailableSizes();

                    var variantsPerSeriesCount = 0;

                    ProductConfigurationSettings productsConfigurationsData;
                    // A SerieId of zero takes the configuration matching this product's series
                    // from all configurations of the diffuser type. FirstOrDefault yields null
                    // when none matches.
                    if (wizardData.SerieId == 0)
                        productsConfigurationsData = ProductConfigurations.LoadProductsConfigurations(
                                                                wizardData.ProductSelectionData.DiffuserType).FirstOrDefault(s => s.Serie.Equals(genericProduct.Serie));
                    else
                        productsConfigurationsData = ProductConfigurations.SingleBySerie(genericProduct.Serie);

                    // One arrangement service per product keeps its own state off the other
                    // threads; the wizardData they all share is guarded below.
                    var arrangementService = new SlotArrangementService(wizardData);
                    // Subscribed per product and removed after the variant loop, so handlers do
                    // not pile up on the service.
                    arrangementService.OnNextPatternMessage += Arrangements_OnNextPatternMessage;

                    while (genericProduct.NextVariant())
                    {
                        // AL, A and B are passed as 0 because no arrangement has been computed for
                        // this variant yet.
                        WriteLine(string.Format(sStatus,
                                            genericProduct.Product.Ordercode.CurrentPresentation,
                                            "Checking",
                                            0, 0, 0,
                                            genericProduct.VolumeflowProperty.Value,
                                            genericProduct.LwA0DegProperty.Value,
                                            genericProduct.VLProperty.Value));

                        NotifyPatternMessage($"{genericProduct.Product.Ordercode.CurrentPresentation}: Loading next OC Option");

                        // The pattern configurators write the shared wizardData's arrangement
                        // settings (the orientation of each pass, the slot type) and the later
                        // steps read them back, so only one arrangement runs at a time.
                        ConcurrentBag<Tuple<Scheme, RoomWizardResult>> preResult;
                        lock (lockObject)
                        {
                            preResult = arrangementService.Arrangements(
                                                    productsConfigurationsData,
                                                    genericProduct);
                        }

                        foreach (var pre in preResult)
                        {
                            preResults.Add(ResultWithImage(pre.Item2, genericProduct.Product));
                        }

                        // Only variants that produced at least one result count towards the
                        // per-series limit.
                        if (preResult.Count > 0)
                        {
                            variantsPerSeriesCount++;
                        }

                        // A limit of zero or less means no cap. With a limit of 3, the loop stops
                        // after the third variant that yields results.
                        if (wizardData.VariantsPerSeries > 0 && variantsPerSeriesCount >= wizardData.VariantsPerSeries)
                            break;
                    }
                    arrangementService.OnNextPatternMessage -= Arrangements_OnNextPatternMessage;
                });

            // This runs on the calling thread after the parallel phase, so the SortedList is
            // touched by one thread only.
            AddPreliminaryResultToFinalResults(nonDominatedSortedResults, preResults);
            NotifyPatternMessage("Done.");
            return nonDominatedSortedResults;
        }

        /// <summary>
        /// May be raised on worker threads, so messages from different products can arrive
        /// interleaved.
        /// </summary>
        private void Arrangements_OnNextPatternMessage(object sender, string e)
        {
            NotifyPatternMessage(e);
        }
    }
}
