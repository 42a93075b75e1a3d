/*
 * Maps rows of the Volumeflowcontrollers_Acoustic_Data table onto objects whose properties read
 * column values by ordinal position. The nested Column enum drives both sides. Its member names
 * form the SELECT list, and its ordinals are the indexes the getters pass to the base-class
 * helpers, so a column's position in the query and its property's index match by construction.
 * GetList hands that select, optionally followed by a where-condition's text, to a new
 * DataCollection on the caller's connection. GetByKey narrows it to one Id. Every setter discards
 * its value, so assigning a property has no effect on what its getter returns.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Data;
using System.Data.Common;
using System.Linq;

using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Utils;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Each instance stands for one row. No property has its own backing field; every getter reads
	/// from the DataCollectionItem base using the matching Column ordinal.
	/// </summary>
	public class Volumeflowcontrollers_Acoustic_DataLegacy : DataCollectionItem
	{
		/// <summary>
		/// Parameterless constructor, hidden from IntelliSense member lists by
		/// EditorBrowsable(Never). It sets nothing itself.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Volumeflowcontrollers_Acoustic_DataLegacy()
		{	
		}

		/// <summary>
		/// Passes the reader to the DataCollectionItem constructor. The ordinals every getter uses
		/// are positions in this reader's row, so the reader must come from a query whose column
		/// order matches Column, as the sql field below produces.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Volumeflowcontrollers_Acoustic_DataLegacy(IDataReader rdr) : base(rdr)
		{
		}

		/// <summary>
		/// Serves as the ordinal map and the column list at once. sql joins Enum.GetNames, which
		/// lists names in order of their underlying values. No member sets an explicit value, so
		/// those values are 0, 1, 2 and so on in declaration order. The n-th member therefore names
		/// the n-th selected column, and (int)Column.X is its reader index: Id is 0, Type is 1, and
		/// ConnectionH, the last of 130 members, is 129. Each member name must also be an existing
		/// column in the table.
		/// </summary>
		public enum Column
		{
			/// <summary>
			/// Ordinal 0, and the key that GetByKey filters on.
			/// </summary>
			Id,
			Type,
			NominalSize,
			Options,
			SupplyReturn,
			SecondarySilencer,
			Category,
			/// <summary>
			/// Ordinal 7. It sits directly before the Regenerated block, just as OffsetLw_ra (53)
			/// sits directly before the CaseRadiated block.
			/// </summary>
			OffsetLw_re,
			/// <summary>
			/// The Regenerated block runs from ordinal 8 to 52. It holds nine suffix groups of five
			/// members, K1 to K5, in the group order 63, 125, 250, 500, 1k, 2k, 4k, 8k, Lwa. A
			/// member's ordinal is 8 + 5 × group + (K number − 1); for example, K3_1k_Regenerated
			/// is in group 4, giving 8 + 20 + 2 = 30.
			/// </summary>
			K1_63_Regenerated,
			K2_63_Regenerated,
			K3_63_Regenerated,
			K4_63_Regenerated,
			K5_63_Regenerated,
			K1_125_Regenerated,
			K2_125_Regenerated,
			K3_125_Regenerated,
			K4_125_Regenerated,
			K5_125_Regenerated,
			K1_250_Regenerated,
			K2_250_Regenerated,
			K3_250_Regenerated,
			K4_250_Regenerated,
			K5_250_Regenerated,
			K1_500_Regenerated,
			K2_500_Regenerated,
			K3_500_Regenerated,
			K4_500_Regenerated,
			K5_500_Regenerated,
			K1_1k_Regenerated,
			K2_1k_Regenerated,
			K3_1k_Regenerated,
			K4_1k_Regenerated,
			K5_1k_Regenerated,
			K1_2k_Regenerated,
			K2_2k_Regenerated,
			K3_2k_Regenerated,
			K4_2k_Regenerated,
			K5_2k_Regenerated,
			K1_4k_Regenerated,
			K2_4k_Regenerated,
			K3_4k_Regenerated,
			K4_4k_Regenerated,
			K5_4k_Regenerated,
			K1_8k_Regenerated,
			K2_8k_Regenerated,
			K3_8k_Regenerated,
			K4_8k_Regenerated,
			K5_8k_Regenerated,
			K1_Lwa_Regenerated,
			K2_Lwa_Regenerated,
			K3_Lwa_Regenerated,
			K4_Lwa_Regenerated,
			K5_Lwa_Regenerated,
			OffsetLw_ra,
			/// <summary>
			/// The CaseRadiated block repeats the same nine-by-five layout from ordinal 54 to 98,
			/// so K3_1k_CaseRadiated is 54 + 20 + 2 = 76.
			/// </summary>
			K1_63_CaseRadiated,
			K2_63_CaseRadiated,
			K3_63_CaseRadiated,
			K4_63_CaseRadiated,
			K5_63_CaseRadiated,
			K1_125_CaseRadiated,
			K2_125_CaseRadiated,
			K3_125_CaseRadiated,
			K4_125_CaseRadiated,
			K5_125_CaseRadiated,
			K1_250_CaseRadiated,
			K2_250_CaseRadiated,
			K3_250_CaseRadiated,
			K4_250_CaseRadiated,
			K5_250_CaseRadiated,
			K1_500_CaseRadiated,
			K2_500_CaseRadiated,
			K3_500_CaseRadiated,
			K4_500_CaseRadiated,
			K5_500_CaseRadiated,
			K1_1k_CaseRadiated,
			K2_1k_CaseRadiated,
			K3_1k_CaseRadiated,
			K4_1k_CaseRadiated,
			K5_1k_CaseRadiated,
			K1_2k_CaseRadiated,
			K2_2k_CaseRadiated,
			K3_2k_CaseRadiated,
			K4_2k_CaseRadiated,
			K5_2k_CaseRadiated,
			K1_4k_CaseRadiated,
			K2_4k_CaseRadiated,
			K3_4k_CaseRadiated,
			K4_4k_CaseRadiated,
			K5_4k_CaseRadiated,
			K1_8k_CaseRadiated,
			K2_8k_CaseRadiated,
			K3_8k_CaseRadiated,
			K4_8k_CaseRadiated,
			K5_8k_CaseRadiated,
			K1_Lwa_CaseRadiated,
			K2_Lwa_CaseRadiated,
			K3_Lwa_CaseRadiated,
			K4_Lwa_CaseRadiated,
			K5_Lwa_CaseRadiated,
			/// <summary>
			/// Twelve numbered members at ordinals 99 to 110. Each ordinal is 98 plus the numeric
			/// suffix, so NominalFlowRateByIndex12 is 110.
			/// </summary>
			NominalFlowRateByIndex01,
			NominalFlowRateByIndex02,
			NominalFlowRateByIndex03,
			NominalFlowRateByIndex04,
			NominalFlowRateByIndex05,
			NominalFlowRateByIndex06,
			NominalFlowRateByIndex07,
			NominalFlowRateByIndex08,
			NominalFlowRateByIndex09,
			NominalFlowRateByIndex10,
			NominalFlowRateByIndex11,
			NominalFlowRateByIndex12,
			/// <summary>
			/// Ordinals 111 to 114 mix types. ConnectionDorH and LengthHousing are read as int?,
			/// while ConnectionB and BoxSizeHousing are read as strings.
			/// </summary>
			ConnectionDorH,
			ConnectionB,
			LengthHousing,
			BoxSizeHousing,
			/// <summary>
			/// Reserved1 to Reserved4 take ordinals 115 to 118. They are selected and exposed like
			/// any other column, so they must exist in the table for the select to match.
			/// </summary>
			Reserved1,
			Reserved2,
			Reserved3,
			Reserved4,
			/// <summary>
			/// Eight members at ordinals 119 to 126, one per suffix from 63 to 8k. Unlike the K
			/// blocks, there is no Lwa entry.
			/// </summary>
			StaticInsertionLoss_63,
			StaticInsertionLoss_125,
			StaticInsertionLoss_250,
			StaticInsertionLoss_500,
			StaticInsertionLoss_1k,
			StaticInsertionLoss_2k,
			StaticInsertionLoss_4k,
			StaticInsertionLoss_8k,
			/// <summary>
			/// VMin is ordinal 127 and VNom is 128.
			/// </summary>
			VMin,
			VNom,
			/// <summary>
			/// Last member, ordinal 129. Inserting, removing or reordering members shifts every
			/// later ordinal, which stays consistent here only because sql and the getters both
			/// derive from this enum. A member appended after this one leaves all existing ordinals
			/// unchanged.
			/// </summary>
			ConnectionH,
		}
		/// <summary>
		/// DisplayName gives the label shown by property grids and other component-model consumers.
		/// Every property here uses its own name as that label.
		/// </summary>
		[DisplayName(@"Id")]
		public virtual int Id
		{
			// Read through GetNonNullableValue<int> as a plain int. Every other numeric column
			// here comes back nullable.
			get { return GetNonNullableValue<int>((int)Column.Id); }
			// Empty setter: any assigned value is discarded, and the next read still comes from
			// the base row data. The same holds for every property below.
			set {}
		}

		[DisplayName(@"Type")]
		public virtual string Type
		{
			// Type and NominalSize are the only text columns read with GetStringValue. The other
			// string columns use GetNullOrStringValue, so moving a column between the two helpers
			// changes which base-class conversion it goes through.
			get { return GetStringValue((int)Column.Type); }
			set {}
		}

		[DisplayName(@"NominalSize")]
		public virtual string NominalSize
		{
			get { return GetStringValue((int)Column.NominalSize); }
			set {}
		}

		[DisplayName(@"Options")]
		public virtual string Options
		{
			// Options, SupplyReturn, SecondarySilencer, Category, ConnectionB and BoxSizeHousing
			// all read through GetNullOrStringValue.
			get { return GetNullOrStringValue((int)Column.Options); }
			set {}
		}

		[DisplayName(@"SupplyReturn")]
		public virtual string SupplyReturn
		{
			get { return GetNullOrStringValue((int)Column.SupplyReturn); }
			set {}
		}

		[DisplayName(@"SecondarySilencer")]
		public virtual string SecondarySilencer
		{
			get { return GetNullOrStringValue((int)Column.SecondarySilencer); }
			set {}
		}

		[DisplayName(@"Category")]
		public virtual string Category
		{
			get { return GetNullOrStringValue((int)Column.Category); }
			set {}
		}

		[DisplayName(@"OffsetLw_re")]
		public virtual double? OffsetLw_re
		{
			// Every double? getter calls GetNullableValue<double> with its own Column member. When
			// copying one of these properties to add a column, change the Column member in the
			// call as well as the property name, or the new property will read the column it was
			// copied from.
			get { return GetNullableValue<double>((int)Column.OffsetLw_re); }
			set {}
		}

		[DisplayName(@"K1_63_Regenerated")]
		public virtual double? K1_63_Regenerated
		{
			// Index 8, the first Regenerated value. The 45 Regenerated properties step the index
			// by one each, in the same order as the enum.
			get { return GetNullableValue<double>((int)Column.K1_63_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_63_Regenerated")]
		public virtual double? K2_63_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_63_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_63_Regenerated")]
		public virtual double? K3_63_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_63_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_63_Regenerated")]
		public virtual double? K4_63_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_63_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_63_Regenerated")]
		public virtual double? K5_63_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_63_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_125_Regenerated")]
		public virtual double? K1_125_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_125_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_125_Regenerated")]
		public virtual double? K2_125_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_125_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_125_Regenerated")]
		public virtual double? K3_125_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_125_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_125_Regenerated")]
		public virtual double? K4_125_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_125_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_125_Regenerated")]
		public virtual double? K5_125_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_125_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_250_Regenerated")]
		public virtual double? K1_250_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_250_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_250_Regenerated")]
		public virtual double? K2_250_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_250_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_250_Regenerated")]
		public virtual double? K3_250_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_250_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_250_Regenerated")]
		public virtual double? K4_250_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_250_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_250_Regenerated")]
		public virtual double? K5_250_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_250_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_500_Regenerated")]
		public virtual double? K1_500_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_500_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_500_Regenerated")]
		public virtual double? K2_500_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_500_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_500_Regenerated")]
		public virtual double? K3_500_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_500_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_500_Regenerated")]
		public virtual double? K4_500_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_500_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_500_Regenerated")]
		public virtual double? K5_500_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_500_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_1k_Regenerated")]
		public virtual double? K1_1k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_1k_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_1k_Regenerated")]
		public virtual double? K2_1k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_1k_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_1k_Regenerated")]
		public virtual double? K3_1k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_1k_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_1k_Regenerated")]
		public virtual double? K4_1k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_1k_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_1k_Regenerated")]
		public virtual double? K5_1k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_1k_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_2k_Regenerated")]
		public virtual double? K1_2k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_2k_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_2k_Regenerated")]
		public virtual double? K2_2k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_2k_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_2k_Regenerated")]
		public virtual double? K3_2k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_2k_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_2k_Regenerated")]
		public virtual double? K4_2k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_2k_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_2k_Regenerated")]
		public virtual double? K5_2k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_2k_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_4k_Regenerated")]
		public virtual double? K1_4k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_4k_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_4k_Regenerated")]
		public virtual double? K2_4k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_4k_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_4k_Regenerated")]
		public virtual double? K3_4k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_4k_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_4k_Regenerated")]
		public virtual double? K4_4k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_4k_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_4k_Regenerated")]
		public virtual double? K5_4k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_4k_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_8k_Regenerated")]
		public virtual double? K1_8k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_8k_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_8k_Regenerated")]
		public virtual double? K2_8k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_8k_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_8k_Regenerated")]
		public virtual double? K3_8k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_8k_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_8k_Regenerated")]
		public virtual double? K4_8k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_8k_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_8k_Regenerated")]
		public virtual double? K5_8k_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_8k_Regenerated); }
			set {}
		}

		[DisplayName(@"K1_Lwa_Regenerated")]
		public virtual double? K1_Lwa_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K1_Lwa_Regenerated); }
			set {}
		}

		[DisplayName(@"K2_Lwa_Regenerated")]
		public virtual double? K2_Lwa_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K2_Lwa_Regenerated); }
			set {}
		}

		[DisplayName(@"K3_Lwa_Regenerated")]
		public virtual double? K3_Lwa_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K3_Lwa_Regenerated); }
			set {}
		}

		[DisplayName(@"K4_Lwa_Regenerated")]
		public virtual double? K4_Lwa_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K4_Lwa_Regenerated); }
			set {}
		}

		[DisplayName(@"K5_Lwa_Regenerated")]
		public virtual double? K5_Lwa_Regenerated
		{
			get { return GetNullableValue<double>((int)Column.K5_Lwa_Regenerated); }
			set {}
		}

		[DisplayName(@"OffsetLw_ra")]
		public virtual double? OffsetLw_ra
		{
			// Index 53 separates the two K blocks. The CaseRadiated getters after it use indexes
			// 54 to 98.
			get { return GetNullableValue<double>((int)Column.OffsetLw_ra); }
			set {}
		}

		[DisplayName(@"K1_63_CaseRadiated")]
		public virtual double? K1_63_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_63_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_63_CaseRadiated")]
		public virtual double? K2_63_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_63_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_63_CaseRadiated")]
		public virtual double? K3_63_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_63_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_63_CaseRadiated")]
		public virtual double? K4_63_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_63_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_63_CaseRadiated")]
		public virtual double? K5_63_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_63_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_125_CaseRadiated")]
		public virtual double? K1_125_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_125_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_125_CaseRadiated")]
		public virtual double? K2_125_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_125_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_125_CaseRadiated")]
		public virtual double? K3_125_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_125_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_125_CaseRadiated")]
		public virtual double? K4_125_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_125_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_125_CaseRadiated")]
		public virtual double? K5_125_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_125_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_250_CaseRadiated")]
		public virtual double? K1_250_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_250_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_250_CaseRadiated")]
		public virtual double? K2_250_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_250_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_250_CaseRadiated")]
		public virtual double? K3_250_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_250_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_250_CaseRadiated")]
		public virtual double? K4_250_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_250_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_250_CaseRadiated")]
		public virtual double? K5_250_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_250_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_500_CaseRadiated")]
		public virtual double? K1_500_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_500_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_500_CaseRadiated")]
		public virtual double? K2_500_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_500_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_500_CaseRadiated")]
		public virtual double? K3_500_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_500_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_500_CaseRadiated")]
		public virtual double? K4_500_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_500_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_500_CaseRadiated")]
		public virtual double? K5_500_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_500_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_1k_CaseRadiated")]
		public virtual double? K1_1k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_1k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_1k_CaseRadiated")]
		public virtual double? K2_1k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_1k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_1k_CaseRadiated")]
		public virtual double? K3_1k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_1k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_1k_CaseRadiated")]
		public virtual double? K4_1k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_1k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_1k_CaseRadiated")]
		public virtual double? K5_1k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_1k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_2k_CaseRadiated")]
		public virtual double? K1_2k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_2k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_2k_CaseRadiated")]
		public virtual double? K2_2k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_2k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_2k_CaseRadiated")]
		public virtual double? K3_2k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_2k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_2k_CaseRadiated")]
		public virtual double? K4_2k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_2k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_2k_CaseRadiated")]
		public virtual double? K5_2k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_2k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_4k_CaseRadiated")]
		public virtual double? K1_4k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_4k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_4k_CaseRadiated")]
		public virtual double? K2_4k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_4k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_4k_CaseRadiated")]
		public virtual double? K3_4k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_4k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_4k_CaseRadiated")]
		public virtual double? K4_4k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_4k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_4k_CaseRadiated")]
		public virtual double? K5_4k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_4k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_8k_CaseRadiated")]
		public virtual double? K1_8k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_8k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_8k_CaseRadiated")]
		public virtual double? K2_8k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_8k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_8k_CaseRadiated")]
		public virtual double? K3_8k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_8k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_8k_CaseRadiated")]
		public virtual double? K4_8k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_8k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_8k_CaseRadiated")]
		public virtual double? K5_8k_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_8k_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K1_Lwa_CaseRadiated")]
		public virtual double? K1_Lwa_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K1_Lwa_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K2_Lwa_CaseRadiated")]
		public virtual double? K2_Lwa_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K2_Lwa_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K3_Lwa_CaseRadiated")]
		public virtual double? K3_Lwa_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K3_Lwa_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K4_Lwa_CaseRadiated")]
		public virtual double? K4_Lwa_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K4_Lwa_CaseRadiated); }
			set {}
		}

		[DisplayName(@"K5_Lwa_CaseRadiated")]
		public virtual double? K5_Lwa_CaseRadiated
		{
			get { return GetNullableValue<double>((int)Column.K5_Lwa_CaseRadiated); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex01")]
		public virtual double? NominalFlowRateByIndex01
		{
			// NominalFlowRateByIndex01 to 12 read indexes 99 to 110 as double?.
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex01); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex02")]
		public virtual double? NominalFlowRateByIndex02
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex02); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex03")]
		public virtual double? NominalFlowRateByIndex03
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex03); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex04")]
		public virtual double? NominalFlowRateByIndex04
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex04); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex05")]
		public virtual double? NominalFlowRateByIndex05
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex05); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex06")]
		public virtual double? NominalFlowRateByIndex06
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex06); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex07")]
		public virtual double? NominalFlowRateByIndex07
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex07); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex08")]
		public virtual double? NominalFlowRateByIndex08
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex08); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex09")]
		public virtual double? NominalFlowRateByIndex09
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex09); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex10")]
		public virtual double? NominalFlowRateByIndex10
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex10); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex11")]
		public virtual double? NominalFlowRateByIndex11
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex11); }
			set {}
		}

		[DisplayName(@"NominalFlowRateByIndex12")]
		public virtual double? NominalFlowRateByIndex12
		{
			get { return GetNullableValue<double>((int)Column.NominalFlowRateByIndex12); }
			set {}
		}

		[DisplayName(@"ConnectionDorH")]
		public virtual int? ConnectionDorH
		{
			// ConnectionDorH and LengthHousing are typed int? through GetNullableValue<int>, while
			// the neighbouring Reserved values are double?.
			get { return GetNullableValue<int>((int)Column.ConnectionDorH); }
			set {}
		}

		[DisplayName(@"ConnectionB")]
		public virtual string ConnectionB
		{
			get { return GetNullOrStringValue((int)Column.ConnectionB); }
			set {}
		}

		[DisplayName(@"LengthHousing")]
		public virtual int? LengthHousing
		{
			get { return GetNullableValue<int>((int)Column.LengthHousing); }
			set {}
		}

		[DisplayName(@"BoxSizeHousing")]
		public virtual string BoxSizeHousing
		{
			get { return GetNullOrStringValue((int)Column.BoxSizeHousing); }
			set {}
		}

		[DisplayName(@"Reserved1")]
		public virtual double? Reserved1
		{
			// Reserved1 to Reserved4 read indexes 115 to 118 in the same way as the data columns.
			get { return GetNullableValue<double>((int)Column.Reserved1); }
			set {}
		}

		[DisplayName(@"Reserved2")]
		public virtual double? Reserved2
		{
			get { return GetNullableValue<double>((int)Column.Reserved2); }
			set {}
		}

		[DisplayName(@"Reserved3")]
		public virtual double? Reserved3
		{
			get { return GetNullableValue<double>((int)Column.Reserved3); }
			set {}
		}

		[DisplayName(@"Reserved4")]
		public virtual double? Reserved4
		{
			get { return GetNullableValue<double>((int)Column.Reserved4); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_63")]
		public virtual int? StaticInsertionLoss_63
		{
			// The StaticInsertionLoss values are typed int?, unlike the double? K values, and read
			// indexes 119 to 126.
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_63); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_125")]
		public virtual int? StaticInsertionLoss_125
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_125); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_250")]
		public virtual int? StaticInsertionLoss_250
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_250); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_500")]
		public virtual int? StaticInsertionLoss_500
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_500); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_1k")]
		public virtual int? StaticInsertionLoss_1k
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_1k); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_2k")]
		public virtual int? StaticInsertionLoss_2k
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_2k); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_4k")]
		public virtual int? StaticInsertionLoss_4k
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_4k); }
			set {}
		}

		[DisplayName(@"StaticInsertionLoss_8k")]
		public virtual int? StaticInsertionLoss_8k
		{
			get { return GetNullableValue<int>((int)Column.StaticInsertionLoss_8k); }
			set {}
		}

		[DisplayName(@"VMin")]
		public virtual int? VMin
		{
			// VMin and VNom read indexes 127 and 128 as int?.
			get { return GetNullableValue<int>((int)Column.VMin); }
			set {}
		}

		[DisplayName(@"VNom")]
		public virtual int? VNom
		{
			get { return GetNullableValue<int>((int)Column.VNom); }
			set {}
		}

		[DisplayName(@"ConnectionH")]
		public virtual int? ConnectionH
		{
			// Index 129 is the highest ordinal, so this is the last column of the select list.
			get { return GetNullableValue<int>((int)Column.ConnectionH); }
			set {}
		}
		
		/// <summary>
		/// Built once when the class is first used. With all 130 names the text reads "select Id,
		/// Type, NominalSize, …, VNom, ConnectionH from [Volumeflowcontrollers_Acoustic_Data]". The
		/// text has no trailing space or where clause, so anything appended must supply its own
		/// leading whitespace and keyword.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [Volumeflowcontrollers_Acoustic_Data]";
		/// <summary>
		/// Returns a collection over the whole table, using the shared sql and the caller's
		/// connection. This method neither opens nor closes the connection, so its lifetime belongs
		/// to the caller and to DataCollection.
		/// </summary>
		internal static DataCollection<Volumeflowcontrollers_Acoustic_DataLegacy> GetList(DbConnection cn)
		{
			// A new DataCollection is created on every call, so nothing is cached here between
			// calls.
			return new DataCollection<Volumeflowcontrollers_Acoustic_DataLegacy>(sql, cn);
		}

		/// <summary>
		/// Filtered variant: the text from the condition's ToQuery is concatenated straight after
		/// the table name.
		/// </summary>
		internal static DataCollection<Volumeflowcontrollers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// whereCondition is used without a null check, so passing null throws
			// NullReferenceException before the collection is created.
			return new DataCollection<Volumeflowcontrollers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Looks up one row by Id through the filtered GetList, on the same connection.
		/// </summary>
		internal static Volumeflowcontrollers_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
		{
			// The single EqualCondition is wrapped in an AndCondition built from a one-element
			// array. First takes the first item of the resulting collection, so if several rows
			// share the id, only that one is returned. With LINQ's First, an id that matches no
			// row throws InvalidOperationException rather than returning null.
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
		}
	}
}
