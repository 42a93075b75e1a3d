/*
 * Turns a set of equality conditions into one coil calculation and returns the result as a
 * BritevelLibraryDataLegacy record. Where reads each column value from an AndCondition into a
 * BritevelLibraryData. Depending on the entry assembly's name, it then either calculates
 * in-process through Get or posts the data as JSON to the web service named by the BRITEVEL_WS
 * environment variable. Get first runs InitLibrary, which syncs two appSettings entries with the
 * current folder and culture and initialises the shared DllMain once. It then fills a 50-slot
 * string array by strategy, calls CalculateFromArray and copies the 34 output strings back onto
 * the same object. GetCondition builds the EqualCondition objects that Where expects.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using NLog;
using RestSharp;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using Teltavel.C8DllNet.Public;
using static Teltavel.C8DllNet.Public.DllMain;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class BritevelLibraryRepository : BaseRepository<BritevelLibraryDataLegacy>, IBritevelLibraryDataRepository
    {
        /// <summary>
        /// appSettings key holding the folder the calculation library is loaded from;
        /// ModifyAppConfigIfNeeded keeps it equal to _britevelPath.
        /// </summary>
        private static readonly string KeyInstallationFolderPathKey = "InstallationFolderPath";
        /// <summary>
        /// appSettings key holding the decimal separator of the current culture; the same culture
        /// formats every number that Get writes into the input array.
        /// </summary>
        private static readonly string KeyNumberDecimalSeparator_C8DLL = "NumberDecimalSeparator_C8DLL";
        private static readonly ILogger Log = LogManager.GetLogger(typeof(BritevelLibraryRepository).FullName);
        /// <summary>
        /// One library wrapper per repository instance; InitLibrary initialises it lazily and Get
        /// runs every calculation through it.
        /// </summary>
        private DllMain _teltavelInstance;
        private static readonly string LogTypeName = nameof(BritevelLibraryRepository);

        /// <summary>
        /// Folder of this assembly. It serves as the library path, the database path and the base
        /// of the application executable path passed to the activation call.
        /// </summary>
        private string _britevelPath;

        public BritevelLibraryRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
            _teltavelInstance = new DllMain();
            // CodeBase is a file URI; GetDirectoryName turns it into a backslash path starting
            // with "file:\", and the Replace removes that prefix to leave a plain folder path.
            _britevelPath = Path.GetDirectoryName(Assembly.GetAssembly(typeof(BritevelLibraryRepository))
                                                      .CodeBase)
                                .Replace(@"file:\", "");
        }

        /// <summary>
        /// Initialize Britevel coil application.
        /// </summary>
        /// <returns></returns>
        private bool InitLibrary()
        {
            // Runs on every Get call, so the config check below also runs each time, even after
            // the library is initialised.
            Log.Info("Britevel InitLibrary");
            try
            {
                // Must run before Init so the appSettings values match _britevelPath and the
                // current decimal separator before the library is set up.
                ModifyAppConfigIfNeeded();
                // When initialisation has already happened, the whole block is skipped and the
                // method falls through to return true.
                if (!_teltavelInstance.InitializationDone)
                {
                    // Passed by ref to both activation calls, so the second call starts with
                    // whatever message the first one left.
                    string                     messageOut    = "";

                    var appName = _britevelPath + @"\CYSADEX.Application.exe";

                    // 1
                    var activateDesktop1 = _teltavelInstance.ActivateForDesktop(
                        sFilePathNameExt: appName,
                        message: ref messageOut);
                    // The activation statuses are only logged; neither of them decides the return
                    // value.
                    Log.Info(
                        $"Teltavel method 'DllMain.Activate' STATUS: '{activateDesktop1}' " +
                        $"|| messageOut: '{messageOut}'");

                    // 2
                    var activateDesktop2 = _teltavelInstance.ActivateForDesktop(
                        sFilePathNameExt: "workaround",
                        message: ref messageOut);
                    // The second activation passes the literal "workaround" instead of a file
                    // path; its status is also only logged.
                    Log.Info(
                        $"Teltavel method 'DllMain.Activate' (2) STATUS: '{activateDesktop2}' " +
                        $"|| messageOut: '{messageOut}'");

                    // The language is fixed to French for every initialisation.
                    var language       = EC6Languages.FRENCH;
                    var databasePath   = _britevelPath;
                    // Library and database paths are the same folder, the one this assembly sits
                    // in.
                    var initialization = _teltavelInstance.Init(sPath: _britevelPath, sDatabasePath: databasePath, iLng: language);


                    // Only Init's status decides the result: 0 means success, and any other value
                    // makes Get return null.
                    Log.Info($"Teltavel method 'DllMain.Init' STATUS: '{initialization}' || sPath: '{_britevelPath}', sDatabasePath: '{databasePath}',iLng: '{language}'");
                    // A non-zero status leaves InitializationDone untouched here, so a later call
                    // runs this block again only if the wrapper still reports no initialisation.
                    return initialization == 0;
                }
            }
            catch (Exception e)
            {
                // Message and stack trace are logged before cleanup so the failure is recorded
                // even if DllRelease also throws.
                Log.Error($"Britevel InitLibrary Exception: '{e.Message}' Stacktrace:'{e.StackTrace}'");
                // Releases the library only if it got far enough to report initialisation, then
                // rethrows the original exception to the caller.
                if (_teltavelInstance.InitializationDone)
                {
                    _teltavelInstance.DllRelease();
                }
                throw;
            }
            return true;
        }

        /// <summary>
        /// Returns null, not an empty sequence, so callers of GetAll must handle null.
        /// </summary>
        public override IEnumerable<BritevelLibraryDataLegacy> GetAll()
        {
            return null;
        }

        /// <summary>
        /// Only an AndCondition produces a calculation; any other condition type skips straight to
        /// the empty list at the end.
        /// </summary>
        public override IEnumerable<BritevelLibraryDataLegacy> Where(IWhereCondition conditions)
        {
            if (conditions is AndCondition andCondition)
            {
                // Returns the first EqualCondition on the given column as text, or the default
                // when it is missing, null or only whitespace. Every child of the AndCondition
                // must be an EqualCondition, or the cast in the lookup throws
                // InvalidCastException.
                string GetStringValue(BritevelLibraryDataLegacy.Column field, string defaultValue)
                {
                    var value = (andCondition.Condition.FirstOrDefault(c => (BritevelLibraryDataLegacy.Column)((EqualCondition)c).Field == field) as EqualCondition)?.Value?.ToString();
                    if (!string.IsNullOrWhiteSpace(value))
                    {
                        return value;
                    }
                    return defaultValue;
                }

                double? GetDoubleValue(BritevelLibraryDataLegacy.Column field, double? defaultValue)
                {
                    var value = (andCondition.Condition.FirstOrDefault(c => (BritevelLibraryDataLegacy.Column)((EqualCondition)c).Field == field) as EqualCondition)?.Value;
                    if (value == null)
                    {
                        return defaultValue;
                    }
                    return Convert.ToDouble(value);
                }

                // Same lookup as above, but converts with Convert.ToInt32; a fractional double
                // such as 2.5 is rounded to the nearest integer, here 2.
                int? GetIntValue(BritevelLibraryDataLegacy.Column field, int? defaultValue)
                {
                    var value = (andCondition.Condition.FirstOrDefault(c => (BritevelLibraryDataLegacy.Column)((EqualCondition)c).Field == field) as EqualCondition)?.Value;
                    if (value == null)
                    {
                        return defaultValue;
                    }
                    return Convert.ToInt32(value);
                }

                // Strategy defaults to 2 when the CalculModality condition is missing or not an
                // integer: "x" fails int.TryParse and gives 2. AirDensity defaults to "E" and
                // every other property stays null when its column is absent.
                var data = new BritevelLibraryData
                {
                    Strategy                 = int.TryParse(GetStringValue(BritevelLibraryDataLegacy.Column.CalculModality, "2"),          out int strategyValue) ? strategyValue : 2,
                    Geometry                 = GetStringValue(BritevelLibraryDataLegacy.Column.Geometry,                                     null),
                    TubeMaterial             = GetStringValue(BritevelLibraryDataLegacy.Column.TubeMaterial,                                 null),
                    TubeThickness            = GetDoubleValue(BritevelLibraryDataLegacy.Column.TubeThickness,                                null),
                    FinMaterial              = GetStringValue(BritevelLibraryDataLegacy.Column.FinMaterial,                                  null),
                    FinThickness             = GetDoubleValue(BritevelLibraryDataLegacy.Column.FinThickness,                                 null),
                    CoilLength               = GetDoubleValue(BritevelLibraryDataLegacy.Column.CoilLength,                                   null),
                    CoilHeight               = GetDoubleValue(BritevelLibraryDataLegacy.Column.CoilHeight,                                   null),
                    FinPitch                 = GetDoubleValue(BritevelLibraryDataLegacy.Column.FinPitch,                                     null),
                    Rows                     = GetDoubleValue(BritevelLibraryDataLegacy.Column.Rows,                                         null),
                    Circuits                 = GetDoubleValue(BritevelLibraryDataLegacy.Column.Circuit,                                      null),
                    SkippedTubes             = GetDoubleValue(BritevelLibraryDataLegacy.Column.SkipTube,                                     null),
                    InletManifold            = GetStringValue(BritevelLibraryDataLegacy.Column.HeaderIn,                                     null),
                    OutletManifold           = GetStringValue(BritevelLibraryDataLegacy.Column.HeaderOut,                                    null),
                    TotalCapacity            = GetDoubleValue(BritevelLibraryDataLegacy.Column.TotalCapcity,                                 null),
                    InletAirTempDryBulb      = GetDoubleValue(BritevelLibraryDataLegacy.Column.InletAirTemperatureDB,                        null),
                    InletAirTempWetBulb      = GetDoubleValue(BritevelLibraryDataLegacy.Column.InletAirTemperatureWB,                        null),
                    InletAirRelativeHumidity = GetDoubleValue(BritevelLibraryDataLegacy.Column.InletHumidityRelative,                        null),
                    OutletAirTempDryBulb     = GetDoubleValue(BritevelLibraryDataLegacy.Column.OutletAirTemperature,                         null),
                    AirFlow                  = GetDoubleValue(BritevelLibraryDataLegacy.Column.AirFlow,                                      null),
                    Altitude                 = GetDoubleValue(BritevelLibraryDataLegacy.Column.TubeLength,                                   null),
                    Fluid                    = GetStringValue(BritevelLibraryDataLegacy.Column.Fluids,                                       null),
                    FluidType                = GetIntValue   (BritevelLibraryDataLegacy.Column.FluidType,                                      null),
                    FluidConcentration       = GetDoubleValue(BritevelLibraryDataLegacy.Column.Concentration,                                null),
                    AirDensity               = GetStringValue(BritevelLibraryDataLegacy.Column.AirDensityCalculType,                         "E"),
                    InletFluidTemp           = GetDoubleValue(BritevelLibraryDataLegacy.Column.InletWaterTemperature,                        null),
                    OutletFluidTemp          = GetDoubleValue(BritevelLibraryDataLegacy.Column.OutletWaterTemperature,                       null),
                    FluidFlow                = GetDoubleValue(BritevelLibraryDataLegacy.Column.WaterFluidFlow,                               null),
                    Refrigerants             = GetStringValue(BritevelLibraryDataLegacy.Column.Refrigerant,                                  null),
                    EvaporatingTemp          = GetDoubleValue(BritevelLibraryDataLegacy.Column.EvaporatingTemperature,                       null),
                    CondensingTemp           = GetDoubleValue(BritevelLibraryDataLegacy.Column.CondensingTemperature,                        null),
                    OverheatingTemp          = GetDoubleValue(BritevelLibraryDataLegacy.Column.OverheatingTemperature,                       null),
                    SubcoolingTemp           = GetDoubleValue(BritevelLibraryDataLegacy.Column.SubcoolingTemperature,                        null),
                    SaturationPressure       = GetDoubleValue(BritevelLibraryDataLegacy.Column.SaturationPressure,                           null),
                    SaturationTemp           = GetDoubleValue(BritevelLibraryDataLegacy.Column.SaturationTemperature,                        null),
                    RecirculationNumber      = GetIntValue   (BritevelLibraryDataLegacy.Column.RecirculationNumber,                          null),
                    FoulingFactorAirSide     = GetDoubleValue(BritevelLibraryDataLegacy.Column.FoulingFactorAirSide,                         null),
                    FoulingFactorFluidSide   = GetDoubleValue(BritevelLibraryDataLegacy.Column.FoulingFactorFluidSide,                       null),
                };

                // The entry assembly's name picks the path: the two named executables calculate
                // in-process, while every other host goes to the web service.
                var assembly = Assembly.GetEntryAssembly();

                // Backward compatible for .net
                if (assembly.GetName().Name.Equals("CYSADEX.Application", StringComparison.InvariantCultureIgnoreCase) ||
                    assembly.GetName().Name.Equals("CYSADEX.Core.OrderCodeMaintenance", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Wraps the single in-process result in a list. Get returns null when
                    // initialisation fails, so the list can then hold one null entry.
                    return new List<BritevelLibraryDataLegacy>
                    (
                        new[] { Get(data) }
                    );
                }

                // .net core
                var client = new RestClient(
                    Environment.GetEnvironmentVariable("BRITEVEL_WS"));
                // The service URL comes only from the BRITEVEL_WS environment variable read just
                // above.
                var request = new RestRequest(method: Method.POST);
                request.AddHeader("Content-Type", "application/json");
                // The body is the JSON of the BritevelLibraryData built above.
                request.AddParameter("application/json", Newtonsoft.Json.JsonConvert.SerializeObject(data), ParameterType.RequestBody);
                // Runs synchronously; any status other than 200 OK falls through to the empty list
                // below without logging.
                var response = client.Execute(request);

                if (response.StatusCode == HttpStatusCode.OK)
                {
                    // The response body must be JSON for one BritevelLibraryDataLegacy object, and
                    // it becomes the single element of the list.
                    return new List<BritevelLibraryDataLegacy>(new[]
                    {
                        Newtonsoft.Json.JsonConvert.DeserializeObject<BritevelLibraryDataLegacy>(response.Content)
                    });
                }
            }

            // Reached for non-AndCondition input and for a non-OK service response; both cases
            // give an empty list, never null.
            return new List<BritevelLibraryDataLegacy>();
        }

        /// <summary>
        /// Mutates and returns the same object it is given: defaults are written back before the
        /// call and results after it. Returns null only when InitLibrary reports failure.
        /// </summary>
        public BritevelLibraryDataLegacy Get(BritevelLibraryDataLegacy data)
        {
            // InitLibrary can also throw, and that exception propagates unchanged.
            if (!InitLibrary())
            {
                return null;
            }

            // Keeps a non-blank string; otherwise returns the default.
            string getStringValue(string value, string defaultValue)
            {
                if (!string.IsNullOrWhiteSpace(value))
                {
                    return value;
                }
                return defaultValue;
            }

            double? getDoubleValue(double? value, double? defaultValue)
            {
                if (!value.HasValue || double.IsNaN(value.Value))
                {
                    return defaultValue;
                }
                return  value.Value;
            }

            // A missing or NaN FluidFlow becomes 0.374 and is written back to the input object
            // before being formatted.
            data.FluidFlow      = getDoubleValue(data.FluidFlow, 0.374);
            // Formatted with the current culture, which is the separator that
            // ModifyAppConfigIfNeeded stores in appSettings.
            var volBuffString   = data.FluidFlow?.ToString();

            // Slots are 1-based positions the library reads. Index 0 and indexes 27–29 and 35–49
            // are never assigned and stay null, and slots 22–34 stay null when the Unknown
            // strategy runs directly.
            var full = new string[50];
            string[] output = null;

            //-----------------------------
            //----Basic Data Tab-----------
            //-----------------------------
            full[1] = data.Strategy?.ToString();
            // Slots 1–21 are filled the same way for every strategy, and null properties leave
            // their slot null.
            full[2] = data.Geometry;
            full[3] = data.TubeMaterial;
            full[4] = data.TubeThickness?.ToString();
            full[5] = data.FinMaterial;
            full[6] = data.FinThickness?.ToString();
            full[7] = data.CoilLength?.ToString();
            full[8] = data.CoilHeight?.ToString();
            full[9] = data.FinPitch?.ToString();
            full[10] = data.Rows?.ToString();
            full[11] = data.Circuits?.ToString();
            full[12] = data.SkippedTubes?.ToString();
            full[13] = data.InletManifold;
            full[14] = data.OutletManifold;
            full[15] = data.TotalCapacity?.ToString();
            //-----------------------------
            //----Operating points---------
            //-----------------------------
            full[16] = data.InletAirTempDryBulb?.ToString();
            full[17] = data.InletAirTempWetBulb?.ToString();
            full[18] = data.InletAirRelativeHumidity?.ToString();
            full[19] = data.OutletAirTempDryBulb?.ToString();
            full[20] = data.AirFlow?.ToString();
            full[21] = data.Altitude?.ToString();

            // A null Strategy matches no case and reaches default, which throws
            // ArgumentOutOfRangeException. Where always supplies a value, defaulting to 2.
            switch (data.Strategy)
            {
                //-----------------------------
                //----Water Strategies---------
                //-----------------------------
                case (int)Strategy.WaterKnown: // EC6CalcModalities.CM_FLH_WATER_KNOWN
                // Water strategies send the fluid name in slot 23 and the fluid temperatures and
                // flow in slots 30–32.
                case (int)Strategy.WaterUnknown: // EC6CalcModalities.CM_FLH_WATER_NOT_KNOWN
                    // Fluid Type
                    full[22] = data.FluidType?.ToString();
                    // Water (0) / Anti-Freeze (1)
                    full[23] = data.Fluid;
                    // Only FluidType 2 adds the concentration after a pipe, defaulting to 0: Fluid
                    // "X" with concentration 30 gives "X|30". The defaulted concentration is also
                    // written back to data.
                    if (data.FluidType == 2) // Anti-Freeze (1)
                    {
                        data.FluidConcentration = getDoubleValue(data.FluidConcentration, 0);
                        full[23] = $"{full[23]}|{data.FluidConcentration}";
                    }
                    // Air Density Calculation Type (E: Standard Dry, F: Standard Wet, B: As Used, A: Sea Level)
                    full[24] = data.AirDensity = getStringValue(data.AirDensity, "E");
                    // Fluid InletTemperature
                    full[30] = data.InletFluidTemp?.ToString();
                    // Fluid Outlet Temperature
                    full[31] = data.OutletFluidTemp?.ToString();
                    // Fluid Flow
                    full[32] = string.IsNullOrWhiteSpace(volBuffString) ? "" : "V:" + volBuffString;
                    // NA
                    full[33] = "";
                    // 0 TubeLength -> always 0
                    full[34] = "0";

                    // Every named strategy ends with a goto to the Unknown case, so the fouling
                    // factors and the calculation call live in one place.
                    goto case (int)Strategy.Unknown; // Break to Common

                //-----------------------------
                //----Refrigerant  Strategies--
                //-----------------------------
                case (int)Strategy.EvaporatorKnown:  // EC6CalcModalities.CM_EVAP_KNOWN:
                // Both refrigerant strategies fix slot 22 to "5" and send refrigerant temperatures
                // in slots 30–33.
                case (int)Strategy.CondenserKnown: // EC6CalcModalities.CM_COND_KNOWN:
                    // For the condenser strategy, slot 13 (the inlet manifold set above) is
                    // replaced by an empty string before the call.
                    if(data.Strategy == (int)Strategy.CondenserKnown)
                    {
                        // The inlet manifold is cleared only in the array; data.InletManifold
                        // keeps its value until the output overwrites it.
                        full[13] = "";
                    }

                    // Fluid Type
                    full[22] = "5";
                    // Refrigerant
                    full[23] = data.Refrigerants;
                    // Evaporating Temperature
                    full[30] = data.EvaporatingTemp?.ToString();
                    // Condensing Temperature
                    full[31] = data.CondensingTemp?.ToString();
                    // Overheating Temperature
                    full[32] = data.OverheatingTemp?.ToString();
                    // Subcooling Temperature
                    full[33] = data.SubcoolingTemp?.ToString();
                    // 0 TubeLength -> always 0
                    full[34] = "0";

                    goto case (int)Strategy.Unknown; // Break to Common

                //-----------------------------
                //----Refrigerant  Strategies--
                //-----------------------------
                case (int)Strategy.CP:
                    // Fluid Type
                    full[22] = "5";
                    // Refrigerant
                    full[23] = "";
                    // Saturation pressure
                    full[30] = data.SaturationPressure?.ToString();
                    // Saturation temperature
                    full[31] = data.SaturationTemp?.ToString();
                    // Overheating Temperature
                    full[32] = data.OverheatingTemp?.ToString();
                    // Subcooling Temperature
                    full[33] = data.SubcoolingTemp?.ToString();
                    // 0 TubeLength -> always 0
                    full[34] = "0";

                    // Slot 23 is always empty for this strategy, and slots 30 and 31 carry
                    // saturation pressure and temperature.
                    goto case (int)Strategy.Unknown; // Break to Common

                // Like the refrigerant strategies, except that slot 31 carries the recirculation
                // number instead of a condensing temperature.
                case (int)Strategy.CE:
                    // Fluid Type
                    full[22] = "5";
                    // Refrigerant
                    full[23] = data.Refrigerants;
                    // Evaporating temperature
                    full[30] = data.EvaporatingTemp?.ToString();
                    // Recirculation number
                    full[31] = data.RecirculationNumber?.ToString();
                    // Overheating Temperature
                    full[32] = data.OverheatingTemp?.ToString();
                    // Subcooling Temperature
                    full[33] = data.SubcoolingTemp?.ToString();
                    // 0 TubeLength -> always 0
                    full[34] = "0";

                    // Jumps to the common block shared by all strategies.
                    goto case (int)Strategy.Unknown; // Break to Common

                //-----------------------------
                //----Common  Strategies-------
                //-----------------------------
                case (int)Strategy.Unknown:
                    // Air fouling factor
                    full[25] = data.FoulingFactorAirSide?.ToString();
                    // Fluid fouling factor
                    full[26] = data.FoulingFactorFluidSide?.ToString();

                    // calculate
                    int success = 0;
                    // The array is serialized into the log on both success and failure, so every
                    // logged call shows its full input.
                    try
                    {
                        // output is filled by ref; the return value is a status where 0 means the
                        // results are usable.
                        success = _teltavelInstance.CalculateFromArray(full, ref output);
                        // Logs the outputs joined with "-", or "Empty" when the array is null or
                        // has no entries.
                        Log.Info($"Teltavel 'DllMain.CalculateFromArray' method has SUCCEEDED, " + 
                                 $"Inputs = '{Newtonsoft.Json.JsonConvert.SerializeObject(full)}' " + 
                                 $"|| Outputs = '{string.Join("-", output != null && output.Any() ? output : new [] { "Empty" } )}'");
                    }
                    catch (Exception ex)
                    {
                        // Exceptions from the library are logged with the inputs and rethrown, so
                        // Get never hides a library failure.
                        Log.Error($"Teltavel 'DllMain.CalculateFromArray' method has failed: '{ex.Message}' || Inputs = '{Newtonsoft.Json.JsonConvert.SerializeObject(full)}'");
                        // Rethrowing with a bare throw keeps the library's original stack trace.
                        throw;
                    }

                    // The mapping needs at least 34 output entries; a shorter array throws
                    // IndexOutOfRangeException.
                    if (success == 0)
                    {
                        data.CoolingCapacity                = ToDouble(output[0]);
                        data.SensibleCapacity               = ToDouble(output[1]);
                        // AirFlow, FluidFlow, the inlet and outlet temperatures and the manifolds
                        // overwrite the input values on the same object.
                        data.AirFlow                        = ToDouble(output[2]);
                        data.FaceVelocity                   = ToDouble(output[3]);
                        data.InletAirTempDryBulb            = ToDouble(output[4]);
                        data.OutletTempDryBulb              = ToDouble(output[5]);
                        data.OutletTempWetBulb              = ToDouble(output[6]);
                        data.OutletRelativeHumidity         = ToDouble(output[7]);
                        data.PressureDropAirSide            = ToDouble(output[8]);
                        data.FluidFlow                      = ToDouble(output[9]);
                        data.InletFluidTemp                 = ToDouble(output[10]);
                        data.OutletFluidTemp                = ToDouble(output[11]);
                        data.PressureDropFluidSide          = ToDouble(output[12]);
                        data.FluidVelocityLiquid            = ToDouble(output[13]);
                        data.FluidVelocityGas               = ToDouble(output[14]);
                        data.InletAirTempWetBulb            = ToDouble(output[15]);
                        data.InletAirRelativeHumidity       = ToDouble(output[16]);
                        // Manifolds, model, water quantity, internal volume and dry pressure drop
                        // are copied as raw strings without parsing.
                        data.InletManifold                  = output[17];
                        data.OutletManifold                 = output[18];
                        data.TotalWeight                    = ToDouble(output[19]);
                        data.TubesWeight                    = ToDouble(output[20]);
                        data.FinsWeight                     = ToDouble(output[21]);
                        data.ManifoldsWeight                = ToDouble(output[22]);
                        data.FrameWeight                    = ToDouble(output[23]);
                        data.TotalPrice                     = ToDouble(output[24]);
                        data.MaterialsCost                  = ToDouble(output[25]);
                        data.OverallLength                  = ToDouble(output[26]);
                        data.OverallHeight                  = ToDouble(output[27]);
                        data.OverallDepth                   = ToDouble(output[28]);
                        data.TubesPerRow                    = ToDouble(output[29]);
                        data.CoilModel                      = output[30];  // String
                        data.WaterQuantity                  = output[31];  // String
                        data.CoilInternalVolume             = output[32];  // String
                        data.DryPressureDrop                = output[33];  // String

                        // Returns the input object itself, now holding both the request and the
                        // results.
                        return data;
                    }

                    // A non-zero engine status ends here and returns an empty BritevelLibraryData,
                    // not null. Null is returned only when initialisation fails.
                    break;

                // Any strategy value outside the listed cases throws before the library is called.
                default: throw new ArgumentOutOfRangeException();
            }

            // Reached only when the library returns a non-zero status.
            return new BritevelLibraryData();
        }

        /// <summary>
        /// Modify app.config in case get path is different
        /// </summary>
        private void ModifyAppConfigIfNeeded()
        {
            // Read from the thread's current culture, the same culture used when the input numbers
            // are turned into strings.
            string currentDecimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            // Only modify Britevel library path in Application solution not in API project.
            if (!ConfigurationManager.AppSettings.Get(KeyInstallationFolderPathKey).Equals(_britevelPath, StringComparison.Ordinal) ||
                !ConfigurationManager.AppSettings.Get(KeyNumberDecimalSeparator_C8DLL).Equals(currentDecimalSeparator, StringComparison.Ordinal))
            {
                // Rewrites the executable's own config file when either the stored folder or the
                // stored separator differs from the current values. Both keys must already exist,
                // because the code reads and indexes them without checking.
                var configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);

                // Both keys are written together, even when only one of them differed.
                configuration.AppSettings.Settings[KeyInstallationFolderPathKey].Value = _britevelPath;
                configuration.AppSettings.Settings[KeyNumberDecimalSeparator_C8DLL].Value = currentDecimalSeparator;
                // Modified mode saves only the changed settings back to the config file.
                configuration.Save(ConfigurationSaveMode.Modified);

                // Without this refresh, ConfigurationManager keeps serving the cached old values,
                // and the next call would see a mismatch again and rewrite the file.
                ConfigurationManager.RefreshSection("appSettings");
            }

            // Logs the values as read after any refresh, so the log shows what the library will
            // see.
            Log.Info($"Get 'Installation' '{ConfigurationManager.AppSettings.Get(KeyInstallationFolderPathKey)}'");
            Log.Info($"Get '{KeyNumberDecimalSeparator_C8DLL}' '{ConfigurationManager.AppSettings.Get(KeyNumberDecimalSeparator_C8DLL)}'");
        }

        /// <summary>
        /// Convert internal Teltavel string to double (workaround for empty strings instead of '0')
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private double? ToDouble(string value)
        {
            // Parses with the current culture; null, empty or unparseable text gives NaN. The
            // declared return type is nullable, but the result is never null: "" gives NaN, and
            // "12.5" gives 12.5 where "." is the separator.
            return double.TryParse(value, out double converted) ? converted : double.NaN;
        }

        /// <summary>
        /// Produces the EqualCondition children that Where reads back through the Column enum.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse is case-sensitive here, so "geometry" fails while "Geometry" succeeds.
            // It also accepts numeric text such as "5" even when no column has that value.
            if (!Enum.TryParse<BritevelLibraryDataLegacy.Column>(fieldName, out var field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }
    }
}
