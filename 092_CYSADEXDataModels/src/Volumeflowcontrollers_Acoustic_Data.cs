/*
 * Maps one row of the Volumeflowcontrollers_Acoustic_Data table as a data-annotated entity. The
 * row holds descriptive text columns, two parallel grids of K coefficients (one suffixed
 * Regenerated, one CaseRadiated, each with its own offset), twelve indexed nominal flow rates,
 * connection and housing sizes, reserved values, per-band static insertion loss and VMin/VNom.
 * Every property overrides a member of Volumeflowcontrollers_Acoustic_DataLegacy, so the table,
 * key and display-name attributes are attached here while code typed against the base reads the
 * same values. Every numeric column except Id is nullable, so a missing cell reads as null rather
 * than zero.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Binds the entity to this exact table name, so renaming the class does not move it to another
	/// table; the string itself must match the database table.
	/// </summary>
	[Table("Volumeflowcontrollers_Acoustic_Data")]
	public class Volumeflowcontrollers_Acoustic_Data : Volumeflowcontrollers_Acoustic_DataLegacy
	{
		/// <summary>
		/// Id is the only member marked as key and the only non-nullable numeric column; mappers
		/// that honour data annotations use it to find and update a row.
		/// </summary>
		[Key]
		[DisplayName("Id")]
		public override int Id { get; set; }

		/// <summary>
		/// Every DisplayName in this class repeats its property name verbatim, so any UI built
		/// through TypeDescriptor shows the raw identifiers. The six text columns from Type to
		/// Category carry no Required or length annotation, so null and empty strings are accepted
		/// at this level.
		/// </summary>
		[DisplayName("Type")]
		public override String Type { get; set; }

		[DisplayName("NominalSize")]
		public override String NominalSize { get; set; }

		[DisplayName("Options")]
		public override String Options { get; set; }

		[DisplayName("SupplyReturn")]
		public override String SupplyReturn { get; set; }

		[DisplayName("SecondarySilencer")]
		public override String SecondarySilencer { get; set; }

		[DisplayName("Category")]
		public override String Category { get; set; }

		/// <summary>
		/// OffsetLw_re is kept apart from OffsetLw_ra further down, so the Regenerated and
		/// CaseRadiated grids each have their own offset and neither is derived from the other in
		/// this class.
		/// </summary>
		[DisplayName("OffsetLw_re")]
		public override Double? OffsetLw_re { get; set; }

		/// <summary>
		/// The Regenerated grid follows a fixed naming pattern: K1 to K5 for each of the suffixes
		/// 63, 125, 250, 500, 1k, 2k, 4k, 8k and Lwa, which gives 9 × 5 = 45 properties. Mappers
		/// that name columns after properties depend on this exact spelling, so renaming one
		/// changes its column unless a Column attribute is added.
		/// </summary>
		[DisplayName("K1_63_Regenerated")]
		public override Double? K1_63_Regenerated { get; set; }

		[DisplayName("K2_63_Regenerated")]
		public override Double? K2_63_Regenerated { get; set; }

		[DisplayName("K3_63_Regenerated")]
		public override Double? K3_63_Regenerated { get; set; }

		[DisplayName("K4_63_Regenerated")]
		public override Double? K4_63_Regenerated { get; set; }

		[DisplayName("K5_63_Regenerated")]
		public override Double? K5_63_Regenerated { get; set; }

		/// <summary>
		/// Each suffix row is five independent nullable doubles, so a row with only some
		/// coefficients known leaves the others null; readers must treat null differently from 0.0.
		/// </summary>
		[DisplayName("K1_125_Regenerated")]
		public override Double? K1_125_Regenerated { get; set; }

		[DisplayName("K2_125_Regenerated")]
		public override Double? K2_125_Regenerated { get; set; }

		[DisplayName("K3_125_Regenerated")]
		public override Double? K3_125_Regenerated { get; set; }

		[DisplayName("K4_125_Regenerated")]
		public override Double? K4_125_Regenerated { get; set; }

		[DisplayName("K5_125_Regenerated")]
		public override Double? K5_125_Regenerated { get; set; }

		[DisplayName("K1_250_Regenerated")]
		public override Double? K1_250_Regenerated { get; set; }

		[DisplayName("K2_250_Regenerated")]
		public override Double? K2_250_Regenerated { get; set; }

		[DisplayName("K3_250_Regenerated")]
		public override Double? K3_250_Regenerated { get; set; }

		[DisplayName("K4_250_Regenerated")]
		public override Double? K4_250_Regenerated { get; set; }

		[DisplayName("K5_250_Regenerated")]
		public override Double? K5_250_Regenerated { get; set; }

		[DisplayName("K1_500_Regenerated")]
		public override Double? K1_500_Regenerated { get; set; }

		[DisplayName("K2_500_Regenerated")]
		public override Double? K2_500_Regenerated { get; set; }

		[DisplayName("K3_500_Regenerated")]
		public override Double? K3_500_Regenerated { get; set; }

		[DisplayName("K4_500_Regenerated")]
		public override Double? K4_500_Regenerated { get; set; }

		[DisplayName("K5_500_Regenerated")]
		public override Double? K5_500_Regenerated { get; set; }

		[DisplayName("K1_1k_Regenerated")]
		public override Double? K1_1k_Regenerated { get; set; }

		[DisplayName("K2_1k_Regenerated")]
		public override Double? K2_1k_Regenerated { get; set; }

		[DisplayName("K3_1k_Regenerated")]
		public override Double? K3_1k_Regenerated { get; set; }

		[DisplayName("K4_1k_Regenerated")]
		public override Double? K4_1k_Regenerated { get; set; }

		[DisplayName("K5_1k_Regenerated")]
		public override Double? K5_1k_Regenerated { get; set; }

		[DisplayName("K1_2k_Regenerated")]
		public override Double? K1_2k_Regenerated { get; set; }

		[DisplayName("K2_2k_Regenerated")]
		public override Double? K2_2k_Regenerated { get; set; }

		[DisplayName("K3_2k_Regenerated")]
		public override Double? K3_2k_Regenerated { get; set; }

		[DisplayName("K4_2k_Regenerated")]
		public override Double? K4_2k_Regenerated { get; set; }

		[DisplayName("K5_2k_Regenerated")]
		public override Double? K5_2k_Regenerated { get; set; }

		[DisplayName("K1_4k_Regenerated")]
		public override Double? K1_4k_Regenerated { get; set; }

		[DisplayName("K2_4k_Regenerated")]
		public override Double? K2_4k_Regenerated { get; set; }

		[DisplayName("K3_4k_Regenerated")]
		public override Double? K3_4k_Regenerated { get; set; }

		[DisplayName("K4_4k_Regenerated")]
		public override Double? K4_4k_Regenerated { get; set; }

		[DisplayName("K5_4k_Regenerated")]
		public override Double? K5_4k_Regenerated { get; set; }

		[DisplayName("K1_8k_Regenerated")]
		public override Double? K1_8k_Regenerated { get; set; }

		[DisplayName("K2_8k_Regenerated")]
		public override Double? K2_8k_Regenerated { get; set; }

		[DisplayName("K3_8k_Regenerated")]
		public override Double? K3_8k_Regenerated { get; set; }

		[DisplayName("K4_8k_Regenerated")]
		public override Double? K4_8k_Regenerated { get; set; }

		[DisplayName("K5_8k_Regenerated")]
		public override Double? K5_8k_Regenerated { get; set; }

		/// <summary>
		/// The Lwa row closes the Regenerated grid and has the same K1–K5 layout as the numeric
		/// suffixes, so its values are stored columns, not computed from the other rows in this
		/// class.
		/// </summary>
		[DisplayName("K1_Lwa_Regenerated")]
		public override Double? K1_Lwa_Regenerated { get; set; }

		[DisplayName("K2_Lwa_Regenerated")]
		public override Double? K2_Lwa_Regenerated { get; set; }

		[DisplayName("K3_Lwa_Regenerated")]
		public override Double? K3_Lwa_Regenerated { get; set; }

		[DisplayName("K4_Lwa_Regenerated")]
		public override Double? K4_Lwa_Regenerated { get; set; }

		[DisplayName("K5_Lwa_Regenerated")]
		public override Double? K5_Lwa_Regenerated { get; set; }

		/// <summary>
		/// OffsetLw_ra opens the CaseRadiated grid, which mirrors the Regenerated one exactly: the
		/// same 45 K1–K5 names with the CaseRadiated suffix, all Double?.
		/// </summary>
		[DisplayName("OffsetLw_ra")]
		public override Double? OffsetLw_ra { get; set; }

		[DisplayName("K1_63_CaseRadiated")]
		public override Double? K1_63_CaseRadiated { get; set; }

		[DisplayName("K2_63_CaseRadiated")]
		public override Double? K2_63_CaseRadiated { get; set; }

		[DisplayName("K3_63_CaseRadiated")]
		public override Double? K3_63_CaseRadiated { get; set; }

		[DisplayName("K4_63_CaseRadiated")]
		public override Double? K4_63_CaseRadiated { get; set; }

		[DisplayName("K5_63_CaseRadiated")]
		public override Double? K5_63_CaseRadiated { get; set; }

		[DisplayName("K1_125_CaseRadiated")]
		public override Double? K1_125_CaseRadiated { get; set; }

		[DisplayName("K2_125_CaseRadiated")]
		public override Double? K2_125_CaseRadiated { get; set; }

		[DisplayName("K3_125_CaseRadiated")]
		public override Double? K3_125_CaseRadiated { get; set; }

		[DisplayName("K4_125_CaseRadiated")]
		public override Double? K4_125_CaseRadiated { get; set; }

		[DisplayName("K5_125_CaseRadiated")]
		public override Double? K5_125_CaseRadiated { get; set; }

		[DisplayName("K1_250_CaseRadiated")]
		public override Double? K1_250_CaseRadiated { get; set; }

		[DisplayName("K2_250_CaseRadiated")]
		public override Double? K2_250_CaseRadiated { get; set; }

		[DisplayName("K3_250_CaseRadiated")]
		public override Double? K3_250_CaseRadiated { get; set; }

		[DisplayName("K4_250_CaseRadiated")]
		public override Double? K4_250_CaseRadiated { get; set; }

		[DisplayName("K5_250_CaseRadiated")]
		public override Double? K5_250_CaseRadiated { get; set; }

		[DisplayName("K1_500_CaseRadiated")]
		public override Double? K1_500_CaseRadiated { get; set; }

		[DisplayName("K2_500_CaseRadiated")]
		public override Double? K2_500_CaseRadiated { get; set; }

		[DisplayName("K3_500_CaseRadiated")]
		public override Double? K3_500_CaseRadiated { get; set; }

		[DisplayName("K4_500_CaseRadiated")]
		public override Double? K4_500_CaseRadiated { get; set; }

		[DisplayName("K5_500_CaseRadiated")]
		public override Double? K5_500_CaseRadiated { get; set; }

		[DisplayName("K1_1k_CaseRadiated")]
		public override Double? K1_1k_CaseRadiated { get; set; }

		[DisplayName("K2_1k_CaseRadiated")]
		public override Double? K2_1k_CaseRadiated { get; set; }

		[DisplayName("K3_1k_CaseRadiated")]
		public override Double? K3_1k_CaseRadiated { get; set; }

		[DisplayName("K4_1k_CaseRadiated")]
		public override Double? K4_1k_CaseRadiated { get; set; }

		[DisplayName("K5_1k_CaseRadiated")]
		public override Double? K5_1k_CaseRadiated { get; set; }

		/// <summary>
		/// Because the two grids differ only by suffix, writing Regenerated where CaseRadiated was
		/// meant still compiles and silently reads the other grid's value.
		/// </summary>
		[DisplayName("K1_2k_CaseRadiated")]
		public override Double? K1_2k_CaseRadiated { get; set; }

		[DisplayName("K2_2k_CaseRadiated")]
		public override Double? K2_2k_CaseRadiated { get; set; }

		[DisplayName("K3_2k_CaseRadiated")]
		public override Double? K3_2k_CaseRadiated { get; set; }

		[DisplayName("K4_2k_CaseRadiated")]
		public override Double? K4_2k_CaseRadiated { get; set; }

		[DisplayName("K5_2k_CaseRadiated")]
		public override Double? K5_2k_CaseRadiated { get; set; }

		[DisplayName("K1_4k_CaseRadiated")]
		public override Double? K1_4k_CaseRadiated { get; set; }

		[DisplayName("K2_4k_CaseRadiated")]
		public override Double? K2_4k_CaseRadiated { get; set; }

		[DisplayName("K3_4k_CaseRadiated")]
		public override Double? K3_4k_CaseRadiated { get; set; }

		[DisplayName("K4_4k_CaseRadiated")]
		public override Double? K4_4k_CaseRadiated { get; set; }

		[DisplayName("K5_4k_CaseRadiated")]
		public override Double? K5_4k_CaseRadiated { get; set; }

		[DisplayName("K1_8k_CaseRadiated")]
		public override Double? K1_8k_CaseRadiated { get; set; }

		[DisplayName("K2_8k_CaseRadiated")]
		public override Double? K2_8k_CaseRadiated { get; set; }

		[DisplayName("K3_8k_CaseRadiated")]
		public override Double? K3_8k_CaseRadiated { get; set; }

		[DisplayName("K4_8k_CaseRadiated")]
		public override Double? K4_8k_CaseRadiated { get; set; }

		[DisplayName("K5_8k_CaseRadiated")]
		public override Double? K5_8k_CaseRadiated { get; set; }

		[DisplayName("K1_Lwa_CaseRadiated")]
		public override Double? K1_Lwa_CaseRadiated { get; set; }

		[DisplayName("K2_Lwa_CaseRadiated")]
		public override Double? K2_Lwa_CaseRadiated { get; set; }

		[DisplayName("K3_Lwa_CaseRadiated")]
		public override Double? K3_Lwa_CaseRadiated { get; set; }

		[DisplayName("K4_Lwa_CaseRadiated")]
		public override Double? K4_Lwa_CaseRadiated { get; set; }

		[DisplayName("K5_Lwa_CaseRadiated")]
		public override Double? K5_Lwa_CaseRadiated { get; set; }

		/// <summary>
		/// The twelve flow rates are numbered 01 to 12 with zero padding, which is part of each
		/// property and column name; the class sets no order or range on their values.
		/// </summary>
		[DisplayName("NominalFlowRateByIndex01")]
		public override Double? NominalFlowRateByIndex01 { get; set; }

		[DisplayName("NominalFlowRateByIndex02")]
		public override Double? NominalFlowRateByIndex02 { get; set; }

		[DisplayName("NominalFlowRateByIndex03")]
		public override Double? NominalFlowRateByIndex03 { get; set; }

		[DisplayName("NominalFlowRateByIndex04")]
		public override Double? NominalFlowRateByIndex04 { get; set; }

		[DisplayName("NominalFlowRateByIndex05")]
		public override Double? NominalFlowRateByIndex05 { get; set; }

		[DisplayName("NominalFlowRateByIndex06")]
		public override Double? NominalFlowRateByIndex06 { get; set; }

		[DisplayName("NominalFlowRateByIndex07")]
		public override Double? NominalFlowRateByIndex07 { get; set; }

		[DisplayName("NominalFlowRateByIndex08")]
		public override Double? NominalFlowRateByIndex08 { get; set; }

		[DisplayName("NominalFlowRateByIndex09")]
		public override Double? NominalFlowRateByIndex09 { get; set; }

		[DisplayName("NominalFlowRateByIndex10")]
		public override Double? NominalFlowRateByIndex10 { get; set; }

		[DisplayName("NominalFlowRateByIndex11")]
		public override Double? NominalFlowRateByIndex11 { get; set; }

		[DisplayName("NominalFlowRateByIndex12")]
		public override Double? NominalFlowRateByIndex12 { get; set; }

		/// <summary>
		/// ConnectionDorH is a nullable integer while ConnectionB is a string, so only the first
		/// can be compared numerically without parsing.
		/// </summary>
		[DisplayName("ConnectionDorH")]
		public override Int32? ConnectionDorH { get; set; }

		[DisplayName("ConnectionB")]
		public override String ConnectionB { get; set; }

		/// <summary>
		/// LengthHousing holds whole numbers only, while BoxSizeHousing below is free text.
		/// </summary>
		[DisplayName("LengthHousing")]
		public override Int32? LengthHousing { get; set; }

		[DisplayName("BoxSizeHousing")]
		public override String BoxSizeHousing { get; set; }

		/// <summary>
		/// Reserved1 to Reserved4 are mapped like the other nullable doubles, so whatever is stored
		/// in them is loaded and saved with the row.
		/// </summary>
		[DisplayName("Reserved1")]
		public override Double? Reserved1 { get; set; }

		[DisplayName("Reserved2")]
		public override Double? Reserved2 { get; set; }

		[DisplayName("Reserved3")]
		public override Double? Reserved3 { get; set; }

		[DisplayName("Reserved4")]
		public override Double? Reserved4 { get; set; }

		/// <summary>
		/// Static insertion loss covers the eight numeric suffixes from 63 to 8k with no Lwa entry,
		/// and unlike the K grids it is stored as Int32?, so only whole values fit.
		/// </summary>
		[DisplayName("StaticInsertionLoss_63")]
		public override Int32? StaticInsertionLoss_63 { get; set; }

		[DisplayName("StaticInsertionLoss_125")]
		public override Int32? StaticInsertionLoss_125 { get; set; }

		[DisplayName("StaticInsertionLoss_250")]
		public override Int32? StaticInsertionLoss_250 { get; set; }

		[DisplayName("StaticInsertionLoss_500")]
		public override Int32? StaticInsertionLoss_500 { get; set; }

		[DisplayName("StaticInsertionLoss_1k")]
		public override Int32? StaticInsertionLoss_1k { get; set; }

		[DisplayName("StaticInsertionLoss_2k")]
		public override Int32? StaticInsertionLoss_2k { get; set; }

		[DisplayName("StaticInsertionLoss_4k")]
		public override Int32? StaticInsertionLoss_4k { get; set; }

		[DisplayName("StaticInsertionLoss_8k")]
		public override Int32? StaticInsertionLoss_8k { get; set; }

		/// <summary>
		/// VMin and VNom are both nullable integers, so a row may lack either; any comparison
		/// between them has to handle null first.
		/// </summary>
		[DisplayName("VMin")]
		public override Int32? VMin { get; set; }

		[DisplayName("VNom")]
		public override Int32? VNom { get; set; }

		/// <summary>
		/// ConnectionH, like ConnectionDorH, is a nullable integer holding whole numbers only.
		/// </summary>
		[DisplayName("ConnectionH")]
		public override Int32? ConnectionH { get; set; }
	}
}
