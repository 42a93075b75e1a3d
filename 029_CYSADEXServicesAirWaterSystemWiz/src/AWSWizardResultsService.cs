/*
 * Builds the wizard's result list for air-water series. GenerateGenericSeriesDiffusers loads
 * product wrappers for the requested outlet type, operation and series id, and GenerateSolution
 * walks each wrapper's variants in parallel and collects every arrangement row. Rows gather in a
 * thread-safe bag and are then merged into a list sorted by primary key. Progress text from each
 * arrangement service is forwarded through the base class's message event.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.AirWaterSystems.Lib;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Arrangements;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic
{
    public class AWSWizardResultsService : GenericResultServiceAWS
    {
        private readonly string sStatus = "";
        public AWSWizardResultsService()
        {
        }
        
        protected override SortedList<string, RoomWizardResult> GenerateGenericSeriesDiffusers(RoomWizardDataBase wizardData)
        {
            // A series id of zero loads every configured series for the outlet type; any other id
            // loads at most that one series.
            var productWrappers = LoadProducts((AirOutletType)wizardData.ProductSelectionData.AirDischargeType, wizardData.ProductSelectionData.Operation, wizardData.SerieId);
            return GenerateSolution(wizardData, productWrappers);
        }
        

        public SortedList<string, RoomWizardResult> GenerateSolution(RoomWizardDataBase wizardData,
          IEnumerable<WizardWrapper> productWrappers)
        {

            var allresults = new SortedList<string, RoomWizardResult>();
            // Parallel workers add rows here at the same time, so a concurrent bag is used instead
            // of the sorted list, which is not thread-safe.
            var preliminaryresults = new ConcurrentBag<RoomWizardResult>();

            NotifyPatternMessage("Initializing next product...");

            // Each wrapper runs on its own worker, so progress messages can be raised from several
            // threads at once.
            productWrappers.AsParallel().ForAll(genericProduct =>
            {
                genericProduct.SetSerieAvailableSizes();

                // This is null when no configuration matches the wrapper's series, and it is
                // passed on as is.
                var serieConfigurationTypes = ProductConfigurations.LoadProductsConfigurations((AirOutletType)wizardData.ProductSelectionData.AirDischargeType)
                  .FirstOrDefault(s => s.Serie.Equals(genericProduct.Serie));

                // Each worker gets its own arrangement service, so no arrangement state is shared
                // between threads.
                var arrangementService = new ArrangementService(wizardData);
                arrangementService.OnNextPatternMessage += arrangements_OnNextPatternMessage;

                // NextVariant steps the wrapper through its order-code variants and returns false
                // once none are left.
                while (genericProduct.NextVariant())
                {
                    NotifyPatternMessage(genericProduct.Product.Ordercode.CurrentPresentation + ": Loading next OC Option");

                    // Each row of the variant takes the photo key of its series, which the
                    // wizard's product picture looks up.
                    var photo = GetMedia(genericProduct);
                    foreach (var arrangement in arrangementService.Arrangements(serieConfigurationTypes, genericProduct))
                    {
                        // The photo of the current variant replaces whatever picture the
                        // arrangement row already carried.
                        arrangement.Item2.ProductPicture = photo;
                        preliminaryresults.Add(arrangement.Item2);
                    }
                }

                // The handler is detached so the per-worker service no longer forwards messages
                // once its wrapper is done.
                arrangementService.OnNextPatternMessage -= arrangements_OnNextPatternMessage;
            });

            AddPreliminaryResultToFinalResults(allresults, preliminaryresults);

            NotifyPatternMessage("Done.");

            return allresults;
        }

        private void arrangements_OnNextPatternMessage(object sender, string e)
        {
            NotifyPatternMessage(e);
        }

        private void AddPreliminaryResultToFinalResults(SortedList<string, RoomWizardResult> finalResults, ConcurrentBag<RoomWizardResult> preliminaryResults)
        {
            foreach (var result in preliminaryResults)
            {
                // On duplicate primary keys the first row met wins, and bag order is not fixed, so
                // which duplicate survives can vary between runs.
                if (finalResults.ContainsKey(result.PrimaryKey))
                {
                    continue;
                }

                finalResults.Add(result.PrimaryKey, result);
            }           
        }
    }
}
