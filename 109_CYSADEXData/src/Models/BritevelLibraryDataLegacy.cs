/*
 * Holds one set of coil calculation inputs and results as a serializable data contract, with no
 * database or reader code of its own. Every value is a public auto-property marked as a data
 * member, so a DataContractSerializer writes and reads it under its property name. Numeric fields
 * are nullable, so a member missing from serialized input stays null rather than becoming zero.
 * The nested Column enum repeats the names of all 63 properties and then adds further input field
 * names, giving callers a typed key for each field.
 */
namespace CYSADEX.Data.Models
{
	using System.Runtime.Serialization;

	/// <summary>
	/// No Name or Namespace is set, so the contract name is the class name and its namespace comes
	/// from the CLR namespace; renaming either changes the serialized form.
	/// </summary>
	[DataContract]
	public class BritevelLibraryDataLegacy
	{
		#region columns
		/// <summary>
		/// Members take sequential values from 0 in declaration order, which is not the property
		/// order below: Strategy is 0 and CoolingCapacity is 1, although the Strategy property is
		/// declared after DryPressureDrop. The 63 members before the comment are exactly the
		/// property names. The block after it runs from CalculModality at 63 to
		/// SaturationTemperature at 85 and has no matching properties in this class. Inserting a
		/// member shifts the value of every member after it.
		/// </summary>
		public enum Column
		{
			Strategy,
			CoolingCapacity,
			SensibleCapacity, 
			AirFlow, 
			FaceVelocity, 
			OutletTempDryBulb, 
			OutletTempWetBulb, 
			OutletRelativeHumidity, 
			PressureDropAirSide, 
			FluidFlow, 
			InletFluidTemp, 
			OutletFluidTemp, 
			PressureDropFluidSide, 
			FluidVelocityLiquid, 
			FluidVelocityGas, 
			InletAirTempDryBulb, 
			InletAirTempWetBulb, 
			InletAirRelativeHumidity, 
			InletManifold, 
			OutletManifold, 
			TotalWeight, 
			TubesWeight, 
			FinsWeight, 
			ManifoldsWeight, 
			FrameWeight, 
			TotalPrice, 
			MaterialsCost, 
			OverallLength, 
			OverallHeight, 
			OverallDepth, 
			TubesPerRow, 
			CoilModel, 
			WaterQuantity, 
			CoilInternalVolume, 
			DryPressureDrop, 
			Geometry, 
			TubeMaterial, 
			FinMaterial, 
			TubeThickness, 
			FinThickness, 
			CoilLength, 
			CoilHeight, 
			FinPitch, 
			Rows, 
			Circuits, 
			SkippedTubes, 
			TotalCapacity, 
			OutletAirTempDryBulb, 
			Altitude, 
			FluidType, 
			Fluid, 
			FluidConcentration, 
			Refrigerants, 
			EvaporatingTemp, 
			CondensingTemp, 
			OverheatingTemp, 
			SubcoolingTemp, 
			RecirculationNumber, 
			SaturationPressure, 
			SaturationTemp, 
			AirDensity, 
			FoulingFactorAirSide, 
			FoulingFactorFluidSide, 
			// Input field names of the coil calculation's conditions (see BritevelLibraryRepository.Where).
			CalculModality,
			Circuit,
			SkipTube,
			HeaderIn,
			HeaderOut,
			TotalCapcity,
			InletAirTemperatureDB,
			InletAirTemperatureWB,
			InletHumidityRelative,
			OutletAirTemperature,
			TubeLength,
			Fluids,
			Concentration,
			AirDensityCalculType,
			InletWaterTemperature,
			OutletWaterTemperature,
			WaterFluidFlow,
			Refrigerant,
			EvaporatingTemperature,
			CondensingTemperature,
			OverheatingTemperature,
			SubcoolingTemperature,
			SaturationTemperature,
		}
		#endregion
		
		/// <summary>
		/// No DataMember sets an explicit Name, so renaming a property also renames its serialized
		/// element.
		/// </summary>
		[DataMember]
		public double? CoolingCapacity { get; set; }
		[DataMember]
		public double? SensibleCapacity { get; set; }
		[DataMember]
		public double? AirFlow { get; set; }
		[DataMember]
		public double? FaceVelocity { get; set; }
		[DataMember]
		public double? InletAirTempDryBulb { get; set; }
		[DataMember]
		public double? OutletTempDryBulb { get; set; }
		[DataMember]
		public double? OutletTempWetBulb { get; set; }
		[DataMember]
		public double? OutletRelativeHumidity { get; set; }
		[DataMember]
		public double? PressureDropAirSide { get; set; }
		[DataMember]
		public double? FluidFlow { get; set; }
		[DataMember]
		public double? InletFluidTemp { get; set; }
		[DataMember]
		public double? OutletFluidTemp { get; set; }
		[DataMember]
		public double? PressureDropFluidSide { get; set; }
		[DataMember]
		public double? FluidVelocityLiquid { get; set; }
		[DataMember]
		public double? FluidVelocityGas { get; set; }
		[DataMember]
		public double? InletAirTempWetBulb { get; set; }
		[DataMember]
		public double? InletAirRelativeHumidity { get; set; }
		/// <summary>
		/// InletManifold and OutletManifold are text, unlike the numeric measurement fields around
		/// them.
		/// </summary>
		[DataMember]
		public string InletManifold { get; set; }
		[DataMember]
		public string OutletManifold { get; set; }
		[DataMember]
		public double? TotalWeight { get; set; }
		[DataMember]
		public double? TubesWeight { get; set; }
		[DataMember]
		public double? FinsWeight { get; set; }
		[DataMember]
		public double? ManifoldsWeight { get; set; }
		[DataMember]
		public double? FrameWeight { get; set; }
		[DataMember]
		public double? TotalPrice { get; set; }
		[DataMember]
		public double? MaterialsCost { get; set; }
		[DataMember]
		public double? OverallLength { get; set; }
		[DataMember]
		public double? OverallHeight { get; set; }
		[DataMember]
		public double? OverallDepth { get; set; }
		[DataMember]
		public double? TubesPerRow { get; set; }
		[DataMember]
		public string CoilModel { get; set; }
		/// <summary>
		/// WaterQuantity, CoilInternalVolume, DryPressureDrop and, further down, AirDensity are
		/// carried as strings, so a caller that needs a number must parse them.
		/// </summary>
		[DataMember]
		public string WaterQuantity { get; set; }
		[DataMember]
		public string CoilInternalVolume { get; set; }
		[DataMember]
		public string DryPressureDrop { get; set; }
		/// <summary>
		/// Strategy, FluidType and RecirculationNumber are the only int? properties; every other
		/// numeric value is double?, including counts such as Rows, Circuits and SkippedTubes.
		/// </summary>
		[DataMember]
		public int? Strategy { get; set; }
		[DataMember]
		public string Geometry { get; set; }
		[DataMember]
		public string TubeMaterial { get; set; }
		[DataMember]
		public string FinMaterial { get; set; }
		[DataMember]
		public double? TubeThickness { get; set; }
		[DataMember]
		public double? FinThickness { get; set; }
		[DataMember]
		public double? CoilLength { get; set; }
		[DataMember]
		public double? CoilHeight { get; set; }
		[DataMember]
		public double? FinPitch { get; set; }
		[DataMember]
		public double? Rows { get; set; }
		[DataMember]
		public double? Circuits { get; set; }
		[DataMember]
		public double? SkippedTubes { get; set; }
		[DataMember]
		public double? TotalCapacity { get; set; }
		[DataMember]
		public double? OutletAirTempDryBulb { get; set; }
		[DataMember]
		public double? Altitude { get; set; }
		[DataMember]
		public int? FluidType { get; set; }
		[DataMember]
		public string Fluid { get; set; }
		[DataMember]
		public double? FluidConcentration { get; set; }
		[DataMember]
		public string Refrigerants { get; set; }
		[DataMember]
		public double? EvaporatingTemp { get; set; }
		[DataMember]
		public double? CondensingTemp { get; set; }
		[DataMember]
		public double? OverheatingTemp { get; set; }
		[DataMember]
		public double? SubcoolingTemp { get; set; }
		[DataMember]
		public int? RecirculationNumber { get; set; }
		[DataMember]
		public double? SaturationPressure { get; set; }
		[DataMember]
		public double? SaturationTemp { get; set; }
		[DataMember]
		public string AirDensity { get; set; }
		[DataMember]
		public double? FoulingFactorAirSide { get; set; }
		[DataMember]
		public double? FoulingFactorFluidSide { get; set; }
	}
}
