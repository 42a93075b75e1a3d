/*
 * Maps one row of Volumeflowcontrollers_Basic_Unit_C_Values: series, size and height text, two
 * CWert variants, Kc and Kzeta coefficients, pressure, torque and factor limits, leakage classes
 * as text, and two tolerances. Every property overrides a member of
 * Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy, so the attributes are attached here.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using CYSADEX.Core.Extensions;

namespace CYSADEX.Data.Models
{
	[Table("Volumeflowcontrollers_Basic_Unit_C_Values")]
	public class Volumeflowcontrollers_Basic_Unit_C_Values : Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy
	{
		/// <summary>
		/// ID_Basic_Unit is a plain Int32, so it can never be null and is 0 on a new instance,
		/// unlike every other numeric column here.
		/// </summary>
		[DisplayName("ID_Basic_Unit")]
		public override Int32 ID_Basic_Unit { get; set; }

		[DisplayName("Serie")]
		public override String Serie { get; set; }

		[DisplayName("Size_D_or_B")]
		public override String Size_D_or_B { get; set; }

		[DisplayName("Height")]
		public override String Height { get; set; }

		[DisplayName("Vtechmin")]
		public override Int32? Vtechmin { get; set; }

		[DisplayName("vnom")]
		public override Int32? vnom { get; set; }

		[DisplayName("Pa_at_Vnom")]
		public override Double? Pa_at_Vnom { get; set; }

		/// <summary>
		/// The two CWert columns are stored independently; nothing in this class keeps one in step
		/// with the other.
		/// </summary>
		[DisplayName("CWert_l_s")]
		public override Double? CWert_l_s { get; set; }

		[DisplayName("CWert_m3_h")]
		public override Double? CWert_m3_h { get; set; }

		/// <summary>
		/// Kc1 to Kc7 are seven separate nullable doubles, so a missing coefficient reads as null,
		/// not 0.
		/// </summary>
		[DisplayName("Kc1")]
		public override Double? Kc1 { get; set; }

		[DisplayName("Kc2")]
		public override Double? Kc2 { get; set; }

		[DisplayName("Kc3")]
		public override Double? Kc3 { get; set; }

		[DisplayName("Kc4")]
		public override Double? Kc4 { get; set; }

		[DisplayName("Kc5")]
		public override Double? Kc5 { get; set; }

		[DisplayName("Kc6")]
		public override Double? Kc6 { get; set; }

		[DisplayName("Kc7")]
		public override Double? Kc7 { get; set; }

		[DisplayName("Dpwmin")]
		public override Double? Dpwmin { get; set; }

		/// <summary>
		/// DPwmax is an integer while Dpwmin above is a double, so only whole values fit the upper
		/// bound.
		/// </summary>
		[DisplayName("DPwmax")]
		public override Int32? DPwmax { get; set; }

		[DisplayName("Kzeta1")]
		public override Double? Kzeta1 { get; set; }

		[DisplayName("Kzeta2")]
		public override Double? Kzeta2 { get; set; }

		[DisplayName("Zeta_open_DPst_min")]
		public override Double? Zeta_open_DPst_min { get; set; }

		[DisplayName("Torque_min")]
		public override Int32? Torque_min { get; set; }

		[DisplayName(" FactorMaster_slave")]
		public override Double? FactorMaster_slave { get; set; }

		/// <summary>
		/// The three leakage columns are strings, so their classes are kept as text with no
		/// validation in this class.
		/// </summary>
		[DisplayName("Casing_air_leakage_EN1751")]
		public override String Casing_air_leakage_EN1751 { get; set; }

		[DisplayName("closed_blade_leakage_EN1751")]
		public override String closed_blade_leakage_EN1751 { get; set; }

		[DisplayName("casing_air_leakage_EN15727")]
		public override String casing_air_leakage_EN15727 { get; set; }

		[DisplayName("Tolerance_K1")]
		public override Double? Tolerance_K1 { get; set; }

		[DisplayName("Tolerance_K2")]
		public override Double? Tolerance_K2 { get; set; }
	}
}
