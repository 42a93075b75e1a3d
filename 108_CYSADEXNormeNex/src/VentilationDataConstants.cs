/*
 * Collects the fixed strings and numbers used to name, label and fill the ventilation XML
 * datasets, together with the string forms of the technical property IDs those datasets relate to.
 */
namespace CYSADEX.NormeNex
{
    public static class VentilationDataConstants
    {
        /// <summary>
        /// Prepended to each DATA_SET_ID_* to form a dataset's id and description. For example,
        /// DATA_SET_PREFIX + DATA_SET_ID_DRUCKVERLUST_MAX gives
        /// "Vent.Blatt35.Druckverlust_Max_CDP_V2".
        /// </summary>
        internal const string DATA_SET_PREFIX = "Vent.Blatt35.";
        internal const string DATA_SET_ID_DRUCKVERLUST_MAX = "Druckverlust_Max_CDP_V2";
        internal const string DATA_SET_ID_DRUCKVERLUST_MIN = "Druckverlust_Min_CDP_V2";
        internal const string DATA_SET_ID_SCHALLEISTUNGSPEGEL_A = "SchallleistungspegelA_CLWA_V2";
        internal const string DATA_SET_ID_SCHALLEISTUNGSPEGEL_OCTAV = "SchallleistungspegelOktav_CLWF_V2";

        /// <summary>
        /// A merkmal's ID is also written as its description attribute. Frequenz is used only in
        /// the octave sound-power dataset.
        /// </summary>
        internal const string MERKMAL_ID_VOLUMENSTROM = "Volumenstrom";
        internal const string MERKMAL_ID_DRUCKVERLUST = "Druckverlust";
        internal const string MERKMAL_ID_GASDICHTE = "Gasdichte";
        internal const string MERKMAL_ID_FREQUENZ = "Frequenz";
        /// <summary>
        /// These are the single Gasdichte and Temperatur values of the pressure-loss and the
        /// sound-power datasets.
        /// </summary>
        internal const double MERKMAL_VALUE_GASDICHTE = 1.2;
        internal const string MERKMAL_ID_TEMPERATUR = "Temperatur";
        internal const double MERKMAL_VALUE_TEMPERATUR = 20.0;

        public const int DATA_SET_VALUES_STEP_COUNT = 10;

        internal const string XELEMENT_NAME_VENTILATION_DATA = "ventilationData";
        internal const string XELEMENT_NAME_DATA_SET = "dataSet";
        internal const string XELEMENT_NAME_MERKMAL = "merkmal";
        internal const string XELEMENT_NAME_VALUES = "values";
        internal const string XELEMENT_NAME_DATA = "data";
        internal const string XATTRIBUTE_NAME_ID = "id";
        internal const string XATTRIBUTE_NAME_DESCRIPTION = "description";
        internal const string XATTRIBUTE_NAME_UNIT = "unit";
        internal const string XATTRIBUTE_NAME_ISINTERPOLATABLE = "isInterpolatable";
        internal const string XATTRIBUTE_NAME_ISIRRELEVANT = "isIrrelevant";
        internal const string XATTRIBUTE_NAME_DATATYPE = "dataType";

        /// <summary>
        /// Joins formatted values inside values and data elements, so 63, 125 and 250 become
        /// "63.00;125.00;250.00".
        /// </summary>
        internal const string DATA_VALUES_DELIMITER = ";";
        /// <summary>
        /// Written verbatim in place of any NaN value, so a missing reading still keeps its slot
        /// and the number of entries equals the number of input values.
        /// </summary>
        internal const string DATA_VALUES_NAN_REPLACEMENT = "1e+301";
        /// <summary>
        /// Unit text of the Frequenz merkmal; the other units are EUnit member names.
        /// </summary>
        internal const string UNIT_HERTZ = "eUnitHertz";

        /// <summary>
        /// Written as the dataType attribute of every dataSet element.
        /// </summary>
        internal const string DATA_SET_DATATYPE_EDOUBLE = "eDouble";

        /// <summary>
        /// String forms of IDs that also appear in the Guid array of
        /// SoundPowerLevelDependentTechnicalProperties. Because they are strings, comparing them
        /// with Guid values needs a parse or a ToString first.
        /// </summary>
        internal const string TECHNICAL_PROPERTY_ID_VOLUME_FLOW_CURRENT = "ba195867-7ccc-4932-0002-000000000001";
        internal const string TECHNICAL_PROPERTY_ID_VOLUME_FLOW_MIN = "e01746b0-9342-444f-a9fe-50c81768b90d";
        internal const string TECHNICAL_PROPERTY_ID_VOLUME_FLOW_MAX = "9d71d015-5be9-4f2d-8517-29217714da17";

        internal const string TECHNICAL_PROPERTY_ID_STATIC_DIF_PRESSURE_CURRENT = "79cd403b-3f03-4fcb-9c84-9045b45689bf";
        internal const string TECHNICAL_PROPERTY_ID_STATIC_DIF_PRESSURE_MIN = "efc69561-793f-477d-8460-2af4629414da";
        internal const string TECHNICAL_PROPERTY_ID_STATIC_DIF_PRESSURE_MAX = "fa390b2f-705a-41d0-99eb-f1f98268e073";

        internal const string TECHNICAL_PROPERTY_ID_AIR_GENERATED_NOISE_LWA = "ba195867-7ccc-4932-2002-200000015938";

        /// <summary>
        /// The eight frequency IDs pair by name with the eight band values, 63 to 8000, that
        /// XbimXmlGenerator writes into the Frequenz merkmal.
        /// </summary>
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_63 = "ba195867-7ccc-4932-2002-200000000063";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_125 = "ba195867-7ccc-4932-2002-200000000125";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_250 = "ba195867-7ccc-4932-2002-200000000250";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_500 = "ba195867-7ccc-4932-2002-200000000500";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_1k = "ba195867-7ccc-4932-2002-200000001000";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_2k = "ba195867-7ccc-4932-2002-200000002000";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_4k = "ba195867-7ccc-4932-2002-200000004000";
        internal const string TECHNICAL_PROPERTY_ID_FREQUENCY_8K = "ba195867-7ccc-4932-2002-200000008000";
    }
}
