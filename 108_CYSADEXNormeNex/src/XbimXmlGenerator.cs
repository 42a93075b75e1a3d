/*
 * Turns one SoundPowerLevel into a ventilationData XML tree holding two pressure-loss datasets
 * (max and min) and two sound-power datasets (A-weighted and octave). Each dataset is a dataSet
 * element with id, description, unit and dataType attributes, followed by merkmal children that
 * give the axes and then one data element with the results. Every number, axis or result, passes
 * through the same formatter, so all values share one text format and one NaN marker.
 */
using CYSADEX.Application.Service.v1.liNear.Utils.General.Enums;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace CYSADEX.NormeNex
{
    public static class XbimXmlGenerator
    {
        /// <summary>
        /// Builds the four datasets in a fixed order: max pressure loss, min pressure loss,
        /// A-weighted sound power, octave sound power. Only the octave set gets a Frequenz merkmal,
        /// with values 63 to 8000 passed with isIrrelevant false. OctavData is written as given,
        /// and nothing checks its length against those eight bands. A null soundPowerLevel throws
        /// at the first property read.
        /// </summary>
        public static XElement CreateVentilationDataXElementFrom(SoundPowerLevel soundPowerLevel)
        {
            var ventilationData = new XElement("ventilationData");

            // Each pressure-loss set carries exactly one data value, the Max or Min of
            // StaticDifferentialPressureValues, against a single Volumenstrom value taken from
            // VolumeFlowValues.Current.
            var dataSetMaxDruckVerlust = CreateDataSetDruckverlust(soundPowerLevel: soundPowerLevel,
                dataSetIdAndDescription: VentilationDataConstants.DATA_SET_PREFIX +
                                         VentilationDataConstants.DATA_SET_ID_DRUCKVERLUST_MAX,
                dataValues: new List<double> { soundPowerLevel.StaticDifferentialPressureValues.Max });

            var dataSetMinDruckVerlust = CreateDataSetDruckverlust(soundPowerLevel: soundPowerLevel,
                dataSetIdAndDescription: VentilationDataConstants.DATA_SET_PREFIX +
                                         VentilationDataConstants.DATA_SET_ID_DRUCKVERLUST_MIN,
                dataValues: new List<double> { soundPowerLevel.StaticDifferentialPressureValues.Min });

            var dataSetSchleLeisPegelA =
                CreateSchallleistungspegel(soundPowerLevel, VentilationDataConstants.DATA_SET_PREFIX +
                                                            VentilationDataConstants.DATA_SET_ID_SCHALLEISTUNGSPEGEL_A,
                    soundPowerLevel.LwaData);

            var dataSetSchleLeisPegelOktav = CreateSchallleistungspegel(soundPowerLevel: soundPowerLevel,
                dataSetIdAndDescription:
                VentilationDataConstants.DATA_SET_PREFIX +
                VentilationDataConstants.DATA_SET_ID_SCHALLEISTUNGSPEGEL_OCTAV,
                dataValues: soundPowerLevel.OctavData, additionalData: CreateMerkmalXElement(
                    idAndDescription: VentilationDataConstants.MERKMAL_ID_FREQUENZ,
                    unit: VentilationDataConstants.UNIT_HERTZ, values: new List<double>
                    {
                        63, 125, 250, 500, 1000, 2000, 4000, 8000
                    }, false));

            // Add with several children appends them in argument order, which fixes the order the
            // sets appear in the output.
            ventilationData.Add(dataSetMaxDruckVerlust, dataSetMinDruckVerlust, dataSetSchleLeisPegelA,
                dataSetSchleLeisPegelOktav);

            return ventilationData;
        }

        /// <summary>
        /// The Druckverlust and Volumenstrom axes come from the step sequences and are marked
        /// relevant (isIrrelevant false). Gasdichte and Temperatur hold one fixed value each and
        /// keep the default isIrrelevant true. The four merkmals are added first, then
        /// additionalData if given, then data last, so the octave set reads Druckverlust,
        /// Volumenstrom, Gasdichte, Temperatur, Frequenz, data. dataValues is written as one flat
        /// list, and no check ties its length to the step counts.
        /// </summary>
        static XElement CreateSchallleistungspegel(SoundPowerLevel soundPowerLevel, string dataSetIdAndDescription,
            List<double> dataValues, XElement additionalData = null)
        {
            // Unit text is the enum member name; for example, EUnit.eUnitDb.ToString() gives
            // "eUnitDb".
            var dataSet = CreateDataSet(dataSetIdAndDescription, EUnit.eUnitDb.ToString());

            var merkmalDruckverlust = CreateMerkmalXElement("Druckverlust", EUnit.eUnitPascal.ToString(),
                soundPowerLevel.StepsStaticDifferentialPressure.ToList(), false);
            var merkmalVolumenstrom = CreateMerkmalXElement(idAndDescription: "Volumenstrom",
                unit: EUnit.eUnitM3pH.ToString(),
                values: soundPowerLevel.StepsVolumeFlow.ToList(), isIrrelevant: false);
            var merkmalGasdichte = CreateMerkmalXElement(idAndDescription: "Gasdichte",
                unit: EUnit.eUnitKGpM3.ToString(),
                values: new List<double> { VentilationDataConstants.MERKMAL_VALUE_GASDICHTE });
            var merkmalTemperature = CreateMerkmalXElement("Temperatur", EUnit.eUnitAbsKelvin.ToString(),
                new List<double> { VentilationDataConstants.MERKMAL_VALUE_TEMPERATUR });

            var xDataElementOctavElement = CreateDataXElement(dataValues);

            dataSet.Add(merkmalDruckverlust, merkmalVolumenstrom, merkmalGasdichte, merkmalTemperature);
            if (additionalData != null) dataSet.Add(additionalData);
            dataSet.Add(xDataElementOctavElement);
            return dataSet;
        }

        /// <summary>
        /// Unlike the sound-power sets, this set has no Druckverlust axis, because pressure loss is
        /// the data itself (unit Pascal). All three merkmals here keep the default isIrrelevant
        /// true.
        /// </summary>
        static XElement CreateDataSetDruckverlust(SoundPowerLevel soundPowerLevel, string dataSetIdAndDescription,
            List<double> dataValues)
        {
            var dataSet = CreateDataSet(dataSetIdAndDescription, EUnit.eUnitPascal.ToString());

            var merkmalVolumenstrom = CreateMerkmalXElement(VentilationDataConstants.MERKMAL_ID_VOLUMENSTROM,
                EUnit.eUnitM3pH.ToString(), new List<double> { soundPowerLevel.VolumeFlowValues.Current });
            var merkmalGasdichte = CreateMerkmalXElement(VentilationDataConstants.MERKMAL_ID_GASDICHTE,
                EUnit.eUnitKGpM3.ToString(), new List<double>
                {
                    VentilationDataConstants.MERKMAL_VALUE_GASDICHTE
                });
            var merkmalTemperature = CreateMerkmalXElement(VentilationDataConstants.MERKMAL_ID_TEMPERATUR,
                EUnit.eUnitAbsKelvin.ToString(), new List<double>
                {
                    VentilationDataConstants.MERKMAL_VALUE_TEMPERATUR
                });
            var xDataElement = CreateDataXElement(dataValues);

            dataSet.Add(merkmalVolumenstrom, merkmalGasdichte, merkmalTemperature, xDataElement);
            return dataSet;
        }

        /// <summary>
        /// An empty list yields a data element with empty text, and a null list throws from Select.
        /// </summary>
        static XElement CreateDataXElement(List<double> data)
        {
            var stringForDataElement = CreateStringFromDoubleValueList(data);

            return new XElement("data", stringForDataElement);
        }

        static string CreateStringFromDoubleValueList(List<double> data)
        {
            // Each value is rounded to two places and then formatted with the invariant culture,
            // so the decimal separator is a dot whatever the machine locale; NaN becomes
            // DATA_VALUES_NAN_REPLACEMENT. Math.Round sends exact midpoints to the even digit, so
            // { 12.3, NaN, 0.125 } gives "12.30;1e+301;0.12".
            return string.Join(VentilationDataConstants.DATA_VALUES_DELIMITER,
                data.Select(x => double.IsNaN(x)
                    ? VentilationDataConstants.DATA_VALUES_NAN_REPLACEMENT
                    : Math.Round(x, 2).ToString("0.00", CultureInfo.InvariantCulture)));
        }

        /// <summary>
        /// isInterpolatable is written true for every merkmal. isIrrelevant defaults to true, so
        /// callers pass false for the axes that vary. Both bools serialize as lowercase "true" or
        /// "false".
        /// </summary>
        static XElement CreateMerkmalXElement(string idAndDescription, string unit, List<double> values,
            bool isIrrelevant = true)
        {
            var retVal = new XElement("merkmal", new XAttribute("id", idAndDescription),
                new XAttribute("description", idAndDescription), new XAttribute("unit", unit),
                new XAttribute("isInterpolatable", true), new XAttribute("isIrrelevant", isIrrelevant));
            var stringForValueElement = CreateStringFromDoubleValueList(values);
            retVal.Add(new XElement("values", stringForValueElement));
            return retVal;
        }

        /// <summary>
        /// Creates only the dataSet shell with its attributes; callers then add the merkmal and
        /// data children.
        /// </summary>
        static XElement CreateDataSet(string idAndDescription, string unit)
        {
            return new XElement("dataSet", new XAttribute("id", idAndDescription),
                new XAttribute("description", idAndDescription), new XAttribute("unit", unit),
                new XAttribute("dataType", VentilationDataConstants.DATA_SET_DATATYPE_EDOUBLE));
        }
    }
}
