/*
 * Maps one row of the AWSExt_DID614_CapacityData table to an object and overrides properties
 * declared by AWSExt_DID614_CapacityDataLegacy. Text and integer properties are overridden only to
 * attach display names, so they map to columns by the usual naming convention. Every double?
 * override is excluded from the mapping and forwards to a public float? partner named with an
 * AsSingle suffix, which the Column attribute binds to a real column of the double property's
 * name. Callers keep working in double while the database holds single precision, and the two
 * views always share one stored value.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// The table name is given explicitly, so renaming the class does not change which table the
	/// rows come from.
	/// </summary>
	[Table("AWSExt_DID614_CapacityData")]
	public class AWSExt_DID614_CapacityData : AWSExt_DID614_CapacityDataLegacy
	{
		/// <summary>
		/// These string overrides have no Column attribute, so the column names come from the
		/// property names; renaming one of them changes the column it maps to.
		/// </summary>
		[DisplayName("Serie")]
		public override string Serie { get; set; }

		[DisplayName("Nominal_Length")]
		public override string Nominal_Length { get; set; }

		[DisplayName("Nozzle")]
		public override string Nozzle { get; set; }

		/// <summary>
		/// The wrapper has no storage of its own: get widens the stored float? to double? (null
		/// stays null) and set passes the value through ToSingle before storing it in the AsSingle
		/// partner. A double that has no exact float form, such as 0.1, comes back as the nearest
		/// float widened to double rather than as 0.1. Because of NotMapped, queries that filter on
		/// this property can't be turned into SQL; filter on K1_2LCAsSingle instead.
		/// </summary>
		[NotMapped, DisplayName("K1_2LC")]
		public override double? K1_2LC { get => K1_2LCAsSingle; set => K1_2LCAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K2_2LC")]
		public override double? K2_2LC { get => K2_2LCAsSingle; set => K2_2LCAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K1_2LH")]
		public override double? K1_2LH { get => K1_2LHAsSingle; set => K1_2LHAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K2_2LH")]
		public override double? K2_2LH { get => K2_2LHAsSingle; set => K2_2LHAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K1_4LC")]
		public override double? K1_4LC { get => K1_4LCAsSingle; set => K1_4LCAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K2_4LC")]
		public override double? K2_4LC { get => K2_4LCAsSingle; set => K2_4LCAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K1_4L")]
		public override double? K1_4L { get => K1_4LAsSingle; set => K1_4LAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K2_4L")]
		public override double? K2_4L { get => K2_4LAsSingle; set => K2_4LAsSingle = value.ToSingle(); }

		/// <summary>
		/// The same wrapper pattern holds for the remaining double? properties, so writing either
		/// the wrapper or its AsSingle partner changes what the other one reads.
		/// </summary>
		[NotMapped, DisplayName("K3factor_ADC")]
		public override double? K3factor_ADC { get => K3factor_ADCAsSingle; set => K3factor_ADCAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K3factor_Covered_Front")]
		public override double? K3factor_Covered_Front { get => K3factor_Covered_FrontAsSingle; set => K3factor_Covered_FrontAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K3factor_NN1")]
		public override double? K3factor_NN1 { get => K3factor_NN1AsSingle; set => K3factor_NN1AsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("K3factor_NN2")]
		public override double? K3factor_NN2 { get => K3factor_NN2AsSingle; set => K3factor_NN2AsSingle = value.ToSingle(); }

		/// <summary>
		/// The cooling and heating members of the 2-pipe and 4-pipe groups are separate backing
		/// columns, so a value set for cooling never fills in the matching heating value.
		/// </summary>
		[NotMapped, DisplayName("A12L_cooling")]
		public override double? A12L_cooling { get => A12L_coolingAsSingle; set => A12L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A22L_cooling")]
		public override double? A22L_cooling { get => A22L_coolingAsSingle; set => A22L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("x02L_cooling")]
		public override double? x02L_cooling { get => x02L_coolingAsSingle; set => x02L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("p2L_cooling")]
		public override double? p2L_cooling { get => p2L_coolingAsSingle; set => p2L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A12L_heating")]
		public override double? A12L_heating { get => A12L_heatingAsSingle; set => A12L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A22L_heating")]
		public override double? A22L_heating { get => A22L_heatingAsSingle; set => A22L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("x02L_heating")]
		public override double? x02L_heating { get => x02L_heatingAsSingle; set => x02L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("p2L_heating")]
		public override double? p2L_heating { get => p2L_heatingAsSingle; set => p2L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A14L_cooling")]
		public override double? A14L_cooling { get => A14L_coolingAsSingle; set => A14L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A24L_cooling")]
		public override double? A24L_cooling { get => A24L_coolingAsSingle; set => A24L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("x04L_cooling")]
		public override double? x04L_cooling { get => x04L_coolingAsSingle; set => x04L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("p4L_cooling")]
		public override double? p4L_cooling { get => p4L_coolingAsSingle; set => p4L_coolingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A14L_heating")]
		public override double? A14L_heating { get => A14L_heatingAsSingle; set => A14L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("A24L_heating")]
		public override double? A24L_heating { get => A24L_heatingAsSingle; set => A24L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("x04L_heating")]
		public override double? x04L_heating { get => x04L_heatingAsSingle; set => x04L_heatingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("p4L_heating")]
		public override double? p4L_heating { get => p4L_heatingAsSingle; set => p4L_heatingAsSingle = value.ToSingle(); }

		/// <summary>
		/// These tube counts stay int? with no float partner, so they map directly with the full
		/// integer range and no rounding.
		/// </summary>
		[DisplayName("HEx_No_off_tubes_Cooling_2Pipe")]
		public override int? HEx_No_off_tubes_Cooling_2Pipe { get; set; }

		[DisplayName("HEx_No_off_tubes_heating_2Pipe")]
		public override int? HEx_No_off_tubes_heating_2Pipe { get; set; }

		[DisplayName("HEx_No_off_tubes_Cooling_4Pipe")]
		public override int? HEx_No_off_tubes_Cooling_4Pipe { get; set; }

		[DisplayName("HEx_No_off_tubes_Heating_4Pipe")]
		public override int? HEx_No_off_tubes_Heating_4Pipe { get; set; }

		/// <summary>
		/// The heat exchanger dimensions follow the same float-backed pattern, so they are also
		/// limited to single precision when read back.
		/// </summary>
		[NotMapped, DisplayName("HEx_Finned_width")]
		public override double? HEx_Finned_width { get => HEx_Finned_widthAsSingle; set => HEx_Finned_widthAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("HEx_Finned_Height")]
		public override double? HEx_Finned_Height { get => HEx_Finned_HeightAsSingle; set => HEx_Finned_HeightAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("HEx_Distance_Finned_Lenght")]
		public override double? HEx_Distance_Finned_Lenght { get => HEx_Distance_Finned_LenghtAsSingle; set => HEx_Distance_Finned_LenghtAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("HEx_FPI")]
		public override double? HEx_FPI { get => HEx_FPIAsSingle; set => HEx_FPIAsSingle = value.ToSingle(); }

		/// <summary>
		/// HEx_Geometry is the only string in the heat exchanger group and maps by convention like
		/// the other strings.
		/// </summary>
		[DisplayName("HEx_Geometry")]
		public override string HEx_Geometry { get; set; }

		[NotMapped, DisplayName("HEx_Tube_Inner_Diameter")]
		public override double? HEx_Tube_Inner_Diameter { get => HEx_Tube_Inner_DiameterAsSingle; set => HEx_Tube_Inner_DiameterAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("HEx_Tube_Outer_Diameter")]
		public override double? HEx_Tube_Outer_Diameter { get => HEx_Tube_Outer_DiameterAsSingle; set => HEx_Tube_Outer_DiameterAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("HEx_Row_Spacing")]
		public override double? HEx_Row_Spacing { get => HEx_Row_SpacingAsSingle; set => HEx_Row_SpacingAsSingle = value.ToSingle(); }

		[NotMapped, DisplayName("HEx_Tube_Spacing")]
		public override double? HEx_Tube_Spacing { get => HEx_Tube_SpacingAsSingle; set => HEx_Tube_SpacingAsSingle = value.ToSingle(); }

		/// <summary>
		/// The backing properties carry the real column mapping; the name given in Column matches
		/// the wrapper's property name, so the database column keeps that name even though the C#
		/// property has the AsSingle suffix. Renaming this property alone leaves the column
		/// unchanged, but changing the string in Column does change it.
		/// </summary>
		[Column("K1_2LC", TypeName = "real")]
		public float? K1_2LCAsSingle { get; set; }

		[Column("K2_2LC", TypeName = "real")]
		public float? K2_2LCAsSingle { get; set; }

		[Column("K1_2LH", TypeName = "real")]
		public float? K1_2LHAsSingle { get; set; }

		[Column("K2_2LH", TypeName = "real")]
		public float? K2_2LHAsSingle { get; set; }

		[Column("K1_4LC", TypeName = "real")]
		public float? K1_4LCAsSingle { get; set; }

		[Column("K2_4LC", TypeName = "real")]
		public float? K2_4LCAsSingle { get; set; }

		[Column("K1_4L", TypeName = "real")]
		public float? K1_4LAsSingle { get; set; }

		[Column("K2_4L", TypeName = "real")]
		public float? K2_4LAsSingle { get; set; }

		[Column("K3factor_ADC", TypeName = "real")]
		public float? K3factor_ADCAsSingle { get; set; }

		[Column("K3factor_Covered_Front", TypeName = "real")]
		public float? K3factor_Covered_FrontAsSingle { get; set; }

		[Column("K3factor_NN1", TypeName = "real")]
		public float? K3factor_NN1AsSingle { get; set; }

		[Column("K3factor_NN2", TypeName = "real")]
		public float? K3factor_NN2AsSingle { get; set; }

		/// <summary>
		/// Backing columns for the 2-pipe cooling values; like all the others they are nullable, so
		/// a missing database value reaches the double? wrapper as null, not as zero.
		/// </summary>
		[Column("A12L_cooling", TypeName = "real")]
		public float? A12L_coolingAsSingle { get; set; }

		[Column("A22L_cooling", TypeName = "real")]
		public float? A22L_coolingAsSingle { get; set; }

		[Column("x02L_cooling", TypeName = "real")]
		public float? x02L_coolingAsSingle { get; set; }

		[Column("p2L_cooling", TypeName = "real")]
		public float? p2L_coolingAsSingle { get; set; }

		[Column("A12L_heating", TypeName = "real")]
		public float? A12L_heatingAsSingle { get; set; }

		[Column("A22L_heating", TypeName = "real")]
		public float? A22L_heatingAsSingle { get; set; }

		[Column("x02L_heating", TypeName = "real")]
		public float? x02L_heatingAsSingle { get; set; }

		[Column("p2L_heating", TypeName = "real")]
		public float? p2L_heatingAsSingle { get; set; }

		/// <summary>
		/// The 4-pipe backing columns repeat the 2-pipe layout, which keeps the wrapper and column
		/// names for the two groups parallel.
		/// </summary>
		[Column("A14L_cooling", TypeName = "real")]
		public float? A14L_coolingAsSingle { get; set; }

		[Column("A24L_cooling", TypeName = "real")]
		public float? A24L_coolingAsSingle { get; set; }

		[Column("x04L_cooling", TypeName = "real")]
		public float? x04L_coolingAsSingle { get; set; }

		[Column("p4L_cooling", TypeName = "real")]
		public float? p4L_coolingAsSingle { get; set; }

		[Column("A14L_heating", TypeName = "real")]
		public float? A14L_heatingAsSingle { get; set; }

		[Column("A24L_heating", TypeName = "real")]
		public float? A24L_heatingAsSingle { get; set; }

		[Column("x04L_heating", TypeName = "real")]
		public float? x04L_heatingAsSingle { get; set; }

		[Column("p4L_heating", TypeName = "real")]
		public float? p4L_heatingAsSingle { get; set; }

		/// <summary>
		/// The heat exchanger backing columns keep the spelling HEx_Distance_Finned_Lenght from the
		/// wrapper, and the column string must match the database exactly for the mapping to work.
		/// </summary>
		[Column("HEx_Finned_width", TypeName = "real")]
		public float? HEx_Finned_widthAsSingle { get; set; }

		[Column("HEx_Finned_Height", TypeName = "real")]
		public float? HEx_Finned_HeightAsSingle { get; set; }

		[Column("HEx_Distance_Finned_Lenght", TypeName = "real")]
		public float? HEx_Distance_Finned_LenghtAsSingle { get; set; }

		[Column("HEx_FPI", TypeName = "real")]
		public float? HEx_FPIAsSingle { get; set; }

		[Column("HEx_Tube_Inner_Diameter", TypeName = "real")]
		public float? HEx_Tube_Inner_DiameterAsSingle { get; set; }

		[Column("HEx_Tube_Outer_Diameter", TypeName = "real")]
		public float? HEx_Tube_Outer_DiameterAsSingle { get; set; }

		[Column("HEx_Row_Spacing", TypeName = "real")]
		public float? HEx_Row_SpacingAsSingle { get; set; }

		/// <summary>
		/// A new double? wrapper needs both halves added together: a NotMapped override forwarding
		/// to a float? partner, and that partner with a Column attribute naming the real column.
		/// </summary>
		[Column("HEx_Tube_Spacing", TypeName = "real")]
		public float? HEx_Tube_SpacingAsSingle { get; set; }
	}
}
