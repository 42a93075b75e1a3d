/*
 * Samples a product's sound data over a grid of volume flow and static differential pressure. Each
 * Init variant reads the current, minimum and maximum of both inputs from fixed technical-property
 * IDs and builds step values between minimum and maximum. For every pair of steps it writes both
 * inputs, lets the product calculate, and appends eight octave values to OctavData and one level
 * to LwaData. Init_Performant calculates only around each read, Init stays activated throughout,
 * and Init2 installs a given calculator and restores both inputs afterwards. InitCalculator orders
 * a calculator's sorted items by keys such as those GetSortedCalculatorItems returns.
 */
using System.Collections.Generic;
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;

namespace CYSADEX.NormeNex
{
    public class SoundPowerLevel
    {
        /// <summary>
        /// Both lists only grow, and nothing here clears them, so a second Init call on the same
        /// instance appends to the first run's data. Each grid point adds one value to LwaData and
        /// eight to OctavData, so LwaData[k] pairs with OctavData[8k] through OctavData[8k+7].
        /// </summary>
        public List<double> LwaData { get; set; } = new();

        public List<double> OctavData { get; set; } = new();


        public SoundPowerLevel()
        {}

        /// <summary>
        /// Current, Min and Max of each input, as read by GetTechnicalPropertyValues at the start
        /// of an Init call; the loops do not update them.
        /// </summary>
        public TechnicalPropertyValues VolumeFlowValues { get; set; }
        public TechnicalPropertyValues StaticDifferentialPressureValues { get; set; }

        /// <summary>
        /// Init_Performant stores a materialized List. Init and Init2 store a lazy iterator that
        /// recomputes its values on every enumeration, including once per outer step when it drives
        /// the inner loop.
        /// </summary>
        public IEnumerable<double> StepsVolumeFlow { get; set; }
        public IEnumerable<double> StepsStaticDifferentialPressure { get; set; }

        public IEnumerable<CalculatorItemKey> GetSortedCalculatorItems()
        {
            return SoundPowerLevelDependentTechnicalProperties.GetCalculatorItemKeys();
        }

        /// <summary>
        /// Clears SortedItems on the calculator the product returns and refills it in the given key
        /// order, looking each key up in Items. The sort order is whatever sequence the caller
        /// passes.
        /// </summary>
        public Calculator InitCalculator(IProduct product, IEnumerable<CalculatorItemKey> sortedCalculatorItemKeys)
        {
            Calculator ret = product.GetCalculator();

            ret.SortedItems.Clear();

            foreach (var calculatorItemKey in sortedCalculatorItemKeys)
            {
                ret.SortedItems.Add(ret.Items[calculatorItemKey]);
            }

            return ret;
        }

        /// <summary>
        /// GenerateStepValuesBetween always yields 11 steps per input, so a run adds 121 level
        /// values and 968 octave values. The run ends with calculation deactivated and both inputs
        /// left at their maxima, the last steps written.
        /// </summary>
        public SoundPowerLevel Init_Performant(IProduct product, int stepCount)
        {
            VolumeFlowValues = GetTechnicalPropertyValues(
                product.TechnicalPropertiesByIdDict,
                "ba195867-7ccc-4932-0002-000000000001",
                "e01746b0-9342-444f-a9fe-50c81768b90d",
                "9d71d015-5be9-4f2d-8517-29217714da17",
                out var volumeFlowtRelevantProperty);

            StaticDifferentialPressureValues = GetTechnicalPropertyValues(
                product.TechnicalPropertiesByIdDict,
                "79cd403b-3f03-4fcb-9c84-9045b45689bf",
                "efc69561-793f-477d-8460-2af4629414da",
                "fa390b2f-705a-41d0-99eb-f1f98268e073",
                out var staticDifferentialPressureRelevantProperty);

            StepsVolumeFlow = GenerateStepValuesBetween(
                VolumeFlowValues.Min,
                VolumeFlowValues.Max,
                stepCount
            );

            StepsStaticDifferentialPressure = GenerateStepValuesBetween(
                StaticDifferentialPressureValues.Min,
                StaticDifferentialPressureValues.Max,
                stepCount
            );

            // Inputs are written while the calculation is deactivated. It calculates the dependent
            // items only around the reads, then is deactivated again. Keep the reads between
            // those two state changes.
            product.SetCalculationState(CalculationState.Deactivated);

            // Runs once before the loop, while calculation is deactivated. It hands the level
            // property and the eight octave properties to
            // SetTechnicalPropertyDependentCalculatorItems.
            PrepareProductForCalculation(product);

            foreach (var volumeFlowStep in StepsVolumeFlow)
            {
                volumeFlowtRelevantProperty.SetValue(TechnicalPropertyTarget.Value, volumeFlowStep);

                foreach (var staticDifferentialPressureStep in StepsStaticDifferentialPressure)
                {
                    staticDifferentialPressureRelevantProperty.SetValue(TechnicalPropertyTarget.Value, staticDifferentialPressureStep);
                    
                    product.SetCalculationState(CalculationState.ActivatedOnlyDependentItems);

                    IEnumerable<double> octavData;
                    double lwaData;

                    octavData = GetOctavValues(product.TechnicalPropertiesByIdDict, out var frequencyRelevantProperties);
                    OctavData.AddRange(octavData);
                    lwaData = GetPegelAValue(product.TechnicalPropertiesByIdDict);
                    LwaData.Add(lwaData);

                    product.SetCalculationState(CalculationState.Deactivated);
                }
            }


            return this;
        }

        /// <summary>
        /// The level property is looked up by the same ID that GetPegelAValue reads. The octave
        /// properties come from the out list of GetOctavValues, in its fixed order.
        /// </summary>
        private void PrepareProductForCalculation(IProduct product)
        {
            product.TechnicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000015938"), out var lwa);
            product.SetTechnicalPropertyDependentCalculatorItems(lwa);

            var octav = GetOctavValues(product.TechnicalPropertiesByIdDict, out var frequencyList);                
            frequencyList.ForEach(product.SetTechnicalPropertyDependentCalculatorItems);
        }

        /// <summary>
        /// Uses GenerateStepValuesBetweenOld and keeps calculation activated while the inputs are
        /// written. Unlike Init2, it does not restore the inputs, so the product ends with both at
        /// their last grid steps and calculation still activated.
        /// </summary>
        public SoundPowerLevel Init(IProduct product, int stepCount)
        {
            VolumeFlowValues = GetTechnicalPropertyValues(
                product.TechnicalPropertiesByIdDict,
                "ba195867-7ccc-4932-0002-000000000001",
                "e01746b0-9342-444f-a9fe-50c81768b90d",
                "9d71d015-5be9-4f2d-8517-29217714da17",
                out var volumeFlowtRelevantProperty);

            StaticDifferentialPressureValues = GetTechnicalPropertyValues(
                product.TechnicalPropertiesByIdDict,
                "79cd403b-3f03-4fcb-9c84-9045b45689bf",
                "efc69561-793f-477d-8460-2af4629414da",
                "fa390b2f-705a-41d0-99eb-f1f98268e073",
                out var staticDifferentialPressureRelevantProperty);

            StepsVolumeFlow = GenerateStepValuesBetweenOld(
                VolumeFlowValues.Min,
                VolumeFlowValues.Max,
                stepCount
            );

            StepsStaticDifferentialPressure =
                GenerateStepValuesBetweenOld(
                    StaticDifferentialPressureValues.Min,
                    StaticDifferentialPressureValues.Max,
                    stepCount
                );

            product.SetCalculationState(CalculationState.Activated);

            foreach (var volumeFlowStep in StepsVolumeFlow)
            {
                volumeFlowtRelevantProperty.SetValue(TechnicalPropertyTarget.Value, volumeFlowStep);

                foreach (var staticDifferentialPressureStep in StepsStaticDifferentialPressure)
                {
                    staticDifferentialPressureRelevantProperty.SetValue(TechnicalPropertyTarget.Value, staticDifferentialPressureStep);

                    IEnumerable<double> octavData;
                    double lwaData;

                    octavData = GetOctavValues(product.TechnicalPropertiesByIdDict, out var frequencyRelevantProperties);
                    OctavData.AddRange(octavData);
                    lwaData = GetPegelAValue(product.TechnicalPropertiesByIdDict);
                    LwaData.Add(lwaData);
                }
            }


            return this;
        }

        /// <summary>
        /// Installs the given calculator on the product before any property is read. The inputs'
        /// values before the loop are saved and written back afterwards; an exception inside the
        /// loop skips that restore.
        /// </summary>
        public SoundPowerLevel Init2(IProduct product, Calculator calculator, int stepCount)
        {
            product.SetCalculator(calculator);

            VolumeFlowValues = GetTechnicalPropertyValues(
                product.TechnicalPropertiesByIdDict,
                "ba195867-7ccc-4932-0002-000000000001",
                "e01746b0-9342-444f-a9fe-50c81768b90d",
                "9d71d015-5be9-4f2d-8517-29217714da17",
                out var volumeFlowtRelevantProperty);

            StaticDifferentialPressureValues = GetTechnicalPropertyValues(
                product.TechnicalPropertiesByIdDict,
                "79cd403b-3f03-4fcb-9c84-9045b45689bf",
                "efc69561-793f-477d-8460-2af4629414da",
                "fa390b2f-705a-41d0-99eb-f1f98268e073",
                out var staticDifferentialPressureRelevantProperty);

            StepsVolumeFlow = GenerateStepValuesBetweenOld(
                VolumeFlowValues.Min,
                VolumeFlowValues.Max,
                stepCount
            );

            StepsStaticDifferentialPressure =
                GenerateStepValuesBetweenOld(
                    StaticDifferentialPressureValues.Min,
                    StaticDifferentialPressureValues.Max,
                    stepCount
                );

            var vsBefore = volumeFlowtRelevantProperty.Value;
            var spBefore = staticDifferentialPressureRelevantProperty.Value;

            product.SetCalculationState(CalculationState.Activated);

            foreach (var volumeFlowStep in StepsVolumeFlow)
            {
                volumeFlowtRelevantProperty.SetValue(TechnicalPropertyTarget.Value, volumeFlowStep);

                foreach (var staticDifferentialPressureStep in StepsStaticDifferentialPressure)
                {
                    staticDifferentialPressureRelevantProperty.SetValue(TechnicalPropertyTarget.Value, staticDifferentialPressureStep);

                    IEnumerable<double> octavData;
                    double lwaData;

                    octavData = GetOctavValues(product.TechnicalPropertiesByIdDict, out var frequencyRelevantProperties);
                    OctavData.AddRange(octavData);
                    lwaData = GetPegelAValue(product.TechnicalPropertiesByIdDict);
                    LwaData.Add(lwaData);
                }
            }

            volumeFlowtRelevantProperty.SetValue(TechnicalPropertyTarget.Value, vsBefore);
            staticDifferentialPressureRelevantProperty.SetValue(TechnicalPropertyTarget.Value, spBefore);

            return this;
        }

        /// <summary>
        /// The level property must exist. TryGetValue's result is ignored, so a missing ID leaves
        /// pegelA null and the Value read throws NullReferenceException.
        /// </summary>
        private double GetPegelAValue(IDictionary<System.Guid, ITechnicalProperty> technicalPropertiesById)
        {
            technicalPropertiesById.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000015938"), out var pegelA);
            return pegelA.Value;
        }

        /// <summary>
        /// Returns values and properties in the same fixed order of the eight lookups, so index i
        /// of the returned sequence is the Value of frequencyTechnicalProperties[i]. As with the
        /// level, a missing ID makes its Value read throw.
        /// </summary>
        private IEnumerable<double> GetOctavValues(
            IDictionary<System.Guid, ITechnicalProperty> technicalPropertiesByIdDict,
            out List<ITechnicalProperty> frequencyTechnicalProperties)
        {
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000000063"), out var sound63); 
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000000125"), out var sound125);
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000000250"), out var sound250);
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000000500"), out var sound500);
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000001000"), out var sound1000);
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000002000"), out var sound2000);
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000004000"), out var sound4000);
            technicalPropertiesByIdDict.TryGetValue(System.Guid.Parse("ba195867-7ccc-4932-2002-200000008000"), out var sound8000);

            frequencyTechnicalProperties = new List<ITechnicalProperty>
            {
                sound63,
                sound125,
                sound250,
                sound500,
                sound1000,
                sound2000,
                sound4000,
                sound8000,
            };

            return new List<double>
            {
                sound63.Value,
                sound125.Value,
                sound250.Value,
                sound500.Value,
                sound1000.Value,
                sound2000.Value,
                sound4000.Value,
                sound8000.Value,
            };
        }

        /// <summary>
        /// Always returns 11 values: minInclusive, eight equal steps across the first third of the
        /// range, one step to two thirds, then maxInclusive. For min 0 and max 300 the third is
        /// 100, the low step 12.5 and the high step 100, giving 0, 12.5, 25, 37.5, 50, 62.5, 75,
        /// 87.5, 100, 200, 300. A zero range gives 11 copies of min.
        /// </summary>
        private List<double> GenerateStepValuesBetween(double minInclusive, double maxInclusive, int stepCountBetweenMinMax)
        {
            var range = maxInclusive - minInclusive;

            var popularPart = range / 3;

            var lowVsPartSize = 8;
            var highVsPartSize = 1;

            var stepSizeLow = popularPart / lowVsPartSize;
            var stepSizeHigh = (range - popularPart) / 2;

            var ret = new List<double>
            {
                minInclusive
            };

            var stepSize = stepSizeLow;
            var lastStep = minInclusive;

            for (var i = 1; i <= lowVsPartSize + highVsPartSize; i++)
            {
                if (i > lowVsPartSize)
                    stepSize = stepSizeHigh;
                lastStep += stepSize;

                ret.Add(lastStep);
            }

            ret.Add(maxInclusive);

            return ret;
        }

        /// <summary>
        /// Lazy, with results rounded to three decimals. The step is the range divided by stepCount
        /// + 1, raised to at least 1. The loop runs while i stays within 0.5 above max and clamps
        /// the last value to max. With min 0, max 100 and stepCount 3, the step is 25, giving 0,
        /// 25, 50, 75, 100. With max 3.6 and stepCount 9, the step 0.36 becomes 1, giving 0, 1, 2,
        /// 3, 3.6. With max 3.3 it gives 0, 1, 2, 3 and never reaches max.
        /// </summary>
        private IEnumerable<double> GenerateStepValuesBetweenOld(double minInclusive, double maxInclusive, int stepCount)
        {
            var stepSize = (maxInclusive - minInclusive) / (stepCount + 1);
            stepSize = System.Math.Max(stepSize, 1);

            for (var i = minInclusive; i <= maxInclusive + 0.5; i += stepSize)
                yield return System.Math.Round(System.Math.Min(i, maxInclusive), 3);
        }

        /// <summary>
        /// The three ID strings go through Guid.Parse, which throws FormatException on a malformed
        /// string. The out property holds the current value, and the Init loops write their steps
        /// into it, with Min and Max bounding those steps. As with the other lookups, a missing ID
        /// throws when its Value is read.
        /// </summary>
        private TechnicalPropertyValues GetTechnicalPropertyValues(
            IDictionary<System.Guid, ITechnicalProperty> technicalPropertiesById,
            string currentGuid,
            string minGuid,
            string maxGuid,
            out ITechnicalProperty calculationTriggeringTechnicalProperty)
        {
            technicalPropertiesById.TryGetValue(System.Guid.Parse(currentGuid), out var valueCurrent);

            technicalPropertiesById.TryGetValue(System.Guid.Parse(minGuid), out var valueMinimum);

            technicalPropertiesById.TryGetValue(System.Guid.Parse(maxGuid), out var valueMaximum);

            calculationTriggeringTechnicalProperty = valueCurrent;

            return new TechnicalPropertyValues
            {
                Current = valueCurrent.Value,
                Min = valueMinimum.Value,
                Max = valueMaximum.Value
            };
        }
    }
}
