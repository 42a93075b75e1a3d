/*
 * Holds fixed Guid ids for technical properties, so other code can name a property by member
 * instead of repeating its Guid text. Each id is parsed once from a literal into a private static
 * field. A public static auto-property of the same name is then initialized from that field, so it
 * starts equal to the field but can be reassigned. Because the class is static, a reassignment is
 * shared state that every later reader of that property sees, while the private field keeps the
 * parsed value. Several fields parse the same literal, so some distinct properties begin with
 * equal ids.
 */
using System;

namespace CYSADEX.Common.Models
{
    /// <summary>
    /// Static field initializers run in textual order when the class first initializes, so every
    /// private field is parsed before the property initializers below read it. Moving a property
    /// above its field would make it start as Guid.Empty. A literal that Guid.Parse rejects throws
    /// a FormatException during that initialization, which surfaces as a
    /// TypeInitializationException on the first access to any member, not just the broken one.
    /// </summary>
    public static class PropertiesPool
    {
        /// <summary>
        /// The private fields are only read by the property initializers and are never written, so
        /// each keeps its parsed value even after the matching property is reassigned.
        /// </summary>
        private static Guid _volumeFlow = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");    //Volume Flow
        private static Guid _distanceA = Guid.Parse("ba195867-7ccc-4932-0002-000000000002");    //Distance A
        private static Guid _distanceH1 = Guid.Parse("ba195867-7ccc-4932-0002-000000000003");   //Distance H1
        private static Guid _distanceX = Guid.Parse("ba195867-7ccc-4932-0002-000000000004");   //Distance X

        private static Guid _distanceB = Guid.Parse("d20a29d9-5ac9-4643-87f6-428fb9fbe7b8");    //Distance B

        private static Guid _aMinimum = Guid.Parse("a4c1cffe-c2ef-447f-87b2-709ca84bc58a");    //Minimum A-Dimension - Aurasim


        private static Guid _deltaT = Guid.Parse("ba195867-7ccc-4932-0002-000000000007");     //delta T
        /// <summary>
        /// Parses the same literal as _deltaLwA further down, so LwA0Degree and DeltaLwA start with
        /// equal ids, and any lookup keyed by Guid cannot tell them apart unless one of them is
        /// reassigned.
        /// </summary>
        private static Guid _lwA0Degree = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");     //---LwA 0 degree
        private static Guid _lwNC0Degree = Guid.Parse("ba195867-7ccc-4932-2002-000000015939");     //---LwNC 0 degree
        /// <summary>
        /// Same literal as the deltapT field in the pressure group, so DeltaPt0Degree and DeltaPT
        /// start equal. Guid is a value type, so each auto-property holds its own copy, and
        /// reassigning one leaves the other unchanged.
        /// </summary>
        private static Guid _deltaPt0Degree = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");   //---delta Pt 0 degree

        /// <summary>
        /// _vH1, _deltaTh1, _vL and _deltaTL share their literals with the four calculation fields
        /// further down. As a result, VH1 and VelocityH1Cooling, DeltaTh1 and
        /// TemperatureDifferenceH1Cooling, VL and VelocityL1Cooling, and DeltaTL and
        /// TemperatureDifferenceL1Cooling each start as equal pairs.
        /// </summary>
        private static Guid _vH1 = Guid.Parse("ba195867-7ccc-4932-9999-000000000001");     //V h1
        private static Guid _vL = Guid.Parse("ba195867-7ccc-4932-9999-000000000003");     //V l

        private static Guid _deltaTh1 = Guid.Parse("ba195867-7ccc-4932-9999-000000000002");   //delta T h1  
        private static Guid _deltaTL = Guid.Parse("ba195867-7ccc-4932-9999-000000000004");    //delta T l     

        private static Guid _activeLength = Guid.Parse("4dad14c7-f8db-4ed3-aa91-9afa1e8f19a0");    //Active length neff
        private static Guid _numberOfSlots = Guid.Parse("4fbebdac-4b53-4bc9-85ab-637d3b2c86a8");   //Number of slots b0

        private static Guid _lwAProperty = Guid.Parse("80476471-5fb0-4c28-bc4b-1490230b409e");     //---LwA
        private static Guid _lwNcProperty = Guid.Parse("2d2ae5d6-0cd3-470f-ac47-c73f52ef262a");     //---LwNC

        private static Guid _lwNrProperty = Guid.Parse("dd5cceba-cdbe-4a9d-b74f-e3ef677417e4");    //--- LwNR

        private static Guid _lwNr0Degree = Guid.Parse("5b4edee1-d8aa-4ff2-9edf-628d062b1bfc") ;     //--LWNR 0 Grad
        private static Guid _primaryVolumeFlow = Guid.Parse("4719ed75-bd93-4285-9e53-d33e39b239e8");    //Volume Flow

        private static Guid _distanceH1L = Guid.Parse("ba195867-7ccc-4932-0002-000000000006");//Distance H1L


        //Orion Pressure
        private static Guid _deltaPT = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");    //deltapT
        /// <summary>
        /// Together with the deltapT field just above, both fields of this pressure group reuse
        /// literals from the 0 degree fields rather than having ids of their own.
        /// </summary>
        private static Guid _deltaLwA = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");    //deltaLwA
        private static Guid _installationHeight = Guid.Parse("b45fc9f3-f000-4e40-a392-c0e7395ba090"); //Installationshöhe

        //Orion Acoustic
        private static Guid _lwAPropertyOrion = Guid.Parse("ba195867-7ccc-4932-2002-200000015938");
        /// <summary>
        /// Unlike the two pressure fields above, this field and the one before it have their own
        /// literals, distinct from both the general LwA and LwNC ids and the 0 degree ids.
        /// </summary>
        private static Guid _lwNcPropertyOrion = Guid.Parse("cc8158d5-5a0a-43a4-a811-c8ad22655bff");

        //Orion CalculatedReport
        private static Guid _deltaPtOrion = Guid.Parse("efc69561-793f-477d-8460-2af4629414da");
        /// <summary>
        /// Cooling and heating are separate ids for each quantity, so code reading one mode must
        /// use the matching Cooling or Heating member; no id here serves both.
        /// </summary>
        private static Guid _primaryAirTemperatureCooling = Guid.Parse("365b3561-f7f9-41ed-a706-87a7f6daf42e");
        private static Guid _roomTemperatureCooling = Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b");
        /// <summary>
        /// Relative humidity exists only as a cooling id; no heating counterpart is declared in
        /// this class.
        /// </summary>
        private static Guid _relativeHumidityCooling = Guid.Parse("a17af108-f9b4-4023-9045-53025c1e685a");
        private static Guid _waterFlowTemperatureCooling = Guid.Parse("af51d4e3-ede3-4fe3-9741-d9b9492bb114");
        private static Guid _waterFlowTemperatureReturnCooling = Guid.Parse("8b7403e5-8cd3-4fb4-b8cb-e33a56ebc51e");
        private static Guid _primaryAirTemperatureHeating = Guid.Parse("0bd8d788-0e27-4ff3-a3df-30f158f32424");
        private static Guid _roomTemperatureHeating = Guid.Parse("256bbd8f-d59f-4fd5-acc7-192e0213bbd7");
        private static Guid _waterFlowTemperatureHeating = Guid.Parse("0d329587-257e-41cb-be35-fedd77c51d26");
        private static Guid _waterFlowTemperatureReturnHeating = Guid.Parse("b3f0b9be-fb76-4b3b-8690-72c38ca015f1");
        private static Guid _totalThermalOutputCooling = Guid.Parse("bd7202fd-6ff4-4cbf-9db3-c732f575ebda");
        private static Guid _thermalOutputPrimaryAirCooling = Guid.Parse("f8d8f4aa-826a-4d51-9d6f-d9ce1290d465");
        private static Guid _thermalOutputWaterCooling = Guid.Parse("6345f8e1-8182-4464-bf3b-a2779825efbe");
        /// <summary>
        /// The cooling water flow and water-side pressure drop fields carry a Property suffix that
        /// the heating ones lack, and the public names follow the fields. Callers therefore use
        /// WaterFlowRateCoolingProperty but WaterFlowRateHeating.
        /// </summary>
        private static Guid _waterFlowRateCoolingProperty = Guid.Parse("c713cd25-3a5f-44f9-9d50-c084ee12b6ac");
        private static Guid _pressureDropWaterSideCoolingProperty = Guid.Parse("257488b8-fb8e-4105-bde6-8a4bae78f304");
        private static Guid _totalThermalOutputHeating = Guid.Parse("9d23bd47-c645-4926-be78-6f8a6eb1cf79");
        private static Guid _thermalOutputPrimaryAirHeating = Guid.Parse("def61116-b4f8-4fa7-b47a-5ebd09a9a0eb");
        private static Guid _thermalOutputWaterHeating = Guid.Parse("4347d6fb-87e6-492f-94bf-b5a712303b23");
        private static Guid _waterFlowRateHeating = Guid.Parse("4d60457c-2b18-4ad6-ab6d-44a47ddc2c73");
        private static Guid _pressureDropWaterSideHeating = Guid.Parse("c53bc681-a590-4486-ab85-d3df535a17a3");

        //Orion Calculation
        private static Guid _velocityH1Cooling = Guid.Parse("ba195867-7ccc-4932-9999-000000000001");
        /// <summary>
        /// These initializers copy the same Guid values as the earlier velocity and delta T fields.
        /// Reassigning VelocityH1Cooling at runtime therefore does not move VH1 with it, and the
        /// two properties can diverge after class initialization.
        /// </summary>
        private static Guid _temperatureDifferenceH1Cooling = Guid.Parse("ba195867-7ccc-4932-9999-000000000002");
        private static Guid _velocityL1Cooling = Guid.Parse("ba195867-7ccc-4932-9999-000000000003");
        private static Guid _temperatureDifferenceL1Cooling = Guid.Parse("ba195867-7ccc-4932-9999-000000000004");

        //CYSADEX.Fan.SilenserSecondary--SilenserVelocity
        private static Guid _silencerVelocity = Guid.Parse("6081b04a-c475-4035-9622-bc56ec2b2995");

        // CYSADEX.Fan.AirRegeneratedNoise
        private static Guid _airRegeneratedNoiseLwa = Guid.Parse("0c05e2a1-2e57-488d-a31a-1f5cbc379617");
        /// <summary>
        /// The three air-regenerated noise ids have their own literals, distinct from _lwAProperty,
        /// _lwNcProperty and _lwNrProperty above.
        /// </summary>
        private static Guid _airRegeneratedNoiseLNc = Guid.Parse("37258b0a-45e3-4455-a544-085e254099d5");
        private static Guid _airRegeneratedNoiseLNr = Guid.Parse("09eec0e6-327d-4b21-bbb0-fb1d0ed06948");
        
        // CYSADEX.Fan.Pressure
        private static Guid _pressureDrop = Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf");

        //Splitter
        private static Guid _splitters = Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0");

        private static Guid _width = Guid.Parse("511b9a74-3b43-4ba5-a930-ee4238ec4008");     //Width (Aurasim) 

        private static Guid _slotWidth = Guid.Parse("2f073aab-a851-46e2-aa04-d7901892e9e9");       //Slot width
        
        //Insertion Loss
        private static Guid _insertionLoss63Hz = Guid.Parse("5547a260-4897-4d9e-a7ba-b0423cc83794");   //63Hz
        /// <summary>
        /// One id per band, with the bands doubling from 63 Hz to 8 kHz. Each band has its own
        /// literal, so code must take a band's id from its member rather than compute it from the
        /// frequency.
        /// </summary>
        private static Guid _insertionLoss125Hz = Guid.Parse("c38a8ff2-f70c-4ac3-8673-3ac0989c34cd"); //125Hz
        private static Guid _insertionLoss250Hz = Guid.Parse("918f903e-42f5-4ce1-9d29-40fb318c1f8f"); //250Hz
        private static Guid _insertionLoss500Hz = Guid.Parse("d72ea69d-2fb8-46f9-a272-9a9a71ac270d"); //500Hz
        private static Guid _insertionLoss1kHz = Guid.Parse("e87cba51-cfcd-444a-b96e-e2561a1fbb92"); //1kHz
        private static Guid _insertionLoss2kHz = Guid.Parse("0dc4a88d-93d6-46fa-8427-2c431815da7f"); //2kHz
        private static Guid _insertionLoss4kHz = Guid.Parse("fc33656e-45f1-4487-aed6-cb334a04c4c8"); //4kHz
        private static Guid _insertionLoss8kHz = Guid.Parse("10f0065a-f29a-4961-95e5-f09a4f7becf6"); //8kHz

        //Sound Power Level
        private static Guid _soundPowerLevel63Hz = Guid.Parse("ba195867-7ccc-4932-2002-200000000063");   //SWL 63Hz
        /// <summary>
        /// The eight sound power level bands match the eight insertion-loss bands one for one, so
        /// code pairing a band's loss with its level can select both members by the same frequency.
        /// </summary>
        private static Guid _soundPowerLevel125Hz = Guid.Parse("ba195867-7ccc-4932-2002-200000000125"); //SWL 125Hz
        private static Guid _soundPowerLevel250Hz = Guid.Parse("ba195867-7ccc-4932-2002-200000000250"); //SWL 250Hz
        private static Guid _soundPowerLevel500Hz = Guid.Parse("ba195867-7ccc-4932-2002-200000000500"); //SWL 500Hz
        private static Guid _soundPowerLevel1kHz = Guid.Parse("ba195867-7ccc-4932-2002-200000001000");  //SWL 1KHz
        private static Guid _soundPowerLevel2kHz = Guid.Parse("ba195867-7ccc-4932-2002-200000002000");  //SWL 2KHz 
        private static Guid _soundPowerLevel4kHz = Guid.Parse("ba195867-7ccc-4932-2002-200000004000");  //SWL 4KHz
        private static Guid _soundPowerLevel8kHz = Guid.Parse("ba195867-7ccc-4932-2002-200000008000");  //SWL 8KHz

        //Attenuator Subdivided
        private static Guid _attenuatorSubdividedCode = Guid.Parse("17b5c04a-8593-49c5-b8c6-e41b2b98872e");
        /// <summary>
        /// The four part ids and the subdivided code id are independent Guids; nothing in this
        /// class links a part to the code, so any grouping is left to the caller.
        /// </summary>
        private static Guid _h1Part = Guid.Parse("18f7321f-6b31-4a6f-97ce-87ebafffd417");
        private static Guid _h2Part = Guid.Parse("f3c7113f-2d7f-4839-85ad-7c29ccfa410f");
        private static Guid _l1Part = Guid.Parse("28f1928d-e9fe-4161-825a-4da608c8de17");
        private static Guid _l2Part = Guid.Parse("4e7c61b0-d744-42e5-bea8-381d579753e2");

        private static Guid _weight = Guid.Parse("c30b14be-66bd-44b0-9083-939c97bff89c");

        //Aurasim
        private static Guid _aurasimDistanceX = Guid.Parse("76f24415-d7c2-45ce-86e7-d45b835565cc");
        /// <summary>
        /// These ids are separate from DistanceX, DeltaT and the velocity ids above, so a value
        /// stored under AurasimDistanceX is not found under DistanceX.
        /// </summary>
        private static Guid _aurasimVelocity = Guid.Parse("de8f0977-9bf1-4811-a2db-3696b2162f19");
        private static Guid _aurasimDeltaT = Guid.Parse("0940d765-e677-4de4-b8d6-97e6c7990429");
        private static Guid _aurasimXLimit = Guid.Parse("ab4805a1-2929-461d-a24a-7218a771ef30");
        private static Guid _aurasimVelocityLimit = Guid.Parse("1189f853-c422-42c9-ac91-756152951fbd");

        /// <summary>
        /// Each property is initialized once, from its private field, during class initialization.
        /// Because the setter is public, any code can replace an id for the whole process. Going
        /// back to the parsed value needs the private field, which only code inside this class can
        /// read.
        /// </summary>
        public static Guid VolumeFlow { get; set; } = _volumeFlow;
        public static Guid DistanceA { get; set; } = _distanceA;
        public static Guid DistanceH1 { get; set; } = _distanceH1;
        public static Guid DistanceX { get; set; } = _distanceX;
        public static Guid DistanceB { get; set; } = _distanceB;
        public static Guid AMinimum { get; set; } = _aMinimum;
        public static Guid DeltaT { get; set; } = _deltaT;
        public static Guid LwA0Degree { get; set; } = _lwA0Degree;
        public static Guid LwNC0Degree { get; set; } = _lwNC0Degree;
        public static Guid DeltaPt0Degree { get; set; } = _deltaPt0Degree;
        public static Guid VH1 { get; set; } = _vH1;
        public static Guid VL { get; set; } = _vL;
        public static Guid DeltaTh1 { get; set; } = _deltaTh1;
        public static Guid DeltaTL { get; set; } = _deltaTL;
        public static Guid ActiveLength { get; set; } = _activeLength;
        public static Guid NumberOfSlots { get; set; } = _numberOfSlots;
        public static Guid LwAProperty { get; set; } = _lwAProperty;
        public static Guid LwNcProperty { get; set; } = _lwNcProperty;
        public static Guid LwNrProperty { get; set; } = _lwNrProperty;
        public static Guid LwNr0Degree { get; set; } = _lwNr0Degree;
        public static Guid PrimaryVolumeFlow { get; set; } = _primaryVolumeFlow;
        public static Guid DistanceH1L { get; set; } = _distanceH1L;
        public static Guid DeltaPT { get; set; } = _deltaPT;
        public static Guid DeltaLwA { get; set; } = _deltaLwA;
        public static Guid InstallationHeight { get; set; } = _installationHeight;
        public static Guid LwAPropertyOrion { get; set; } = _lwAPropertyOrion;
        public static Guid LwNcPropertyOrion { get; set; } = _lwNcPropertyOrion;
        public static Guid DeltaPTOrion { get; set; } = _deltaPtOrion;
        public static Guid PrimaryAirTemperatureCooling { get; set; } = _primaryAirTemperatureCooling;
        public static Guid RoomTemperatureCooling { get; set; } = _roomTemperatureCooling;
        public static Guid RelativeHumidityCooling { get; set; } = _relativeHumidityCooling;
        public static Guid WaterFlowTemperatureCooling { get; set; } = _waterFlowTemperatureCooling;
        public static Guid WaterFlowTemperatureReturnCooling { get; set; } = _waterFlowTemperatureReturnCooling;
        public static Guid PrimaryAirTemperatureHeating { get; set; } = _primaryAirTemperatureHeating;
        public static Guid RoomTemperatureHeating { get; set; } = _roomTemperatureHeating;
        public static Guid WaterFlowTemperatureHeating { get; set; } = _waterFlowTemperatureHeating;
        public static Guid WaterFlowTemperatureReturnHeating { get; set; } = _waterFlowTemperatureReturnHeating;
        public static Guid TotalThermalOutputCooling { get; set; } = _totalThermalOutputCooling;
        public static Guid ThermalOutputPrimaryAirCooling { get; set; } = _thermalOutputPrimaryAirCooling;
        public static Guid ThermalOutputWaterCooling { get; set; } = _thermalOutputWaterCooling;
        public static Guid WaterFlowRateCoolingProperty { get; set; } = _waterFlowRateCoolingProperty;
        public static Guid PressureDropWaterSideCoolingProperty { get; set; } = _pressureDropWaterSideCoolingProperty;
        public static Guid TotalThermalOutputHeating { get; set; } = _totalThermalOutputHeating;
        public static Guid ThermalOutputPrimaryAirHeating { get; set; } = _thermalOutputPrimaryAirHeating;
        public static Guid ThermalOutputWaterHeating { get; set; } = _thermalOutputWaterHeating;
        public static Guid WaterFlowRateHeating { get; set; } = _waterFlowRateHeating;
        public static Guid PressureDropWaterSideHeating { get; set; } = _pressureDropWaterSideHeating;
        public static Guid VelocityH1Cooling { get; set; } = _velocityH1Cooling;
        public static Guid TemperatureDifferenceH1Cooling { get; set; } = _temperatureDifferenceH1Cooling;
        public static Guid VelocityL1Cooling { get; set; } = _velocityL1Cooling;
        public static Guid TemperatureDifferenceL1Cooling { get; set; } = _temperatureDifferenceL1Cooling;
        public static Guid SilencerVelocity { get; set; } = _silencerVelocity;
        public static Guid AirRegeneratedNoiseLwa { get; set; } = _airRegeneratedNoiseLwa;
        public static Guid AirRegeneratedNoiseLNc { get; set; } = _airRegeneratedNoiseLNc;
        public static Guid AirRegeneratedNoiseLNr { get; set; } = _airRegeneratedNoiseLNr;
        public static Guid Splitters { get; set; } = _splitters;
        public static Guid Width { get; set; } = _width;
        public static Guid SlotWidth { get; set; } = _slotWidth;
        public static Guid InsertionLoss63Hz { get; set; } = _insertionLoss63Hz;
        public static Guid InsertionLoss125Hz { get; set; } = _insertionLoss125Hz;
        public static Guid InsertionLoss250Hz { get; set; } = _insertionLoss250Hz;
        public static Guid InsertionLoss500Hz { get; set; } = _insertionLoss500Hz;
        public static Guid InsertionLoss1kHz { get; set; } = _insertionLoss1kHz;
        public static Guid InsertionLoss2kHz { get; set; } = _insertionLoss2kHz;
        public static Guid InsertionLoss4kHz { get; set; } = _insertionLoss4kHz;
        public static Guid InsertionLoss8kHz { get; set; } = _insertionLoss8kHz;
        public static Guid SoundPowerLevel63Hz { get; set; } = _soundPowerLevel63Hz;
        public static Guid SoundPowerLevel125Hz { get; set; } = _soundPowerLevel125Hz;
        public static Guid SoundPowerLevel250Hz { get; set; } = _soundPowerLevel250Hz;
        public static Guid SoundPowerLevel500Hz { get; set; } = _soundPowerLevel500Hz;
        public static Guid SoundPowerLevel1kHz { get; set; } = _soundPowerLevel1kHz;
        public static Guid SoundPowerLevel2kHz { get; set; } = _soundPowerLevel2kHz;
        public static Guid SoundPowerLevel4kHz { get; set; } = _soundPowerLevel4kHz;
        public static Guid SoundPowerLevel8kHz { get; set; } = _soundPowerLevel8kHz;
        /// <summary>
        /// PressureDrop is its own id, distinct from DeltaPT, DeltaPTOrion and the water-side
        /// pressure-drop ids, so code must choose among them by context, not by a shared value.
        /// </summary>
        public static Guid PressureDrop { get; set; } = _pressureDrop;
        public static Guid AttenuatorSubdividedCode { get; set; } = _attenuatorSubdividedCode;
        public static Guid H1Part { get; set; } = _h1Part;
        public static Guid H2Part { get; set; } = _h2Part;
        public static Guid L1Part { get; set; } = _l1Part;
        public static Guid L2Part { get; set; } = _l2Part;
        public static Guid Weight { get; set; } = _weight;
        public static Guid AurasimDistanceX { get; set; } = _aurasimDistanceX;
        public static Guid AurasimVelocity { get; set; } = _aurasimVelocity;
        public static Guid AurasimDeltaT { get; set; } = _aurasimDeltaT;
        public static Guid AurasimXLimit { get; set; } = _aurasimXLimit;
        public static Guid AurasimVelocityLimit { get; set; } = _aurasimVelocityLimit;
    }
}
