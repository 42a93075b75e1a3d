using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Series")]
    public partial class VFC_Series : VFC_SeriesLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Valid in the schema.
		///</summary>
		[DisplayName("Valid")]
		public override bool Valid
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Series in the schema.
		///</summary>
		[DisplayName("Series")]
		public override string Series
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Type in the schema.
		///</summary>
		[DisplayName("Type")]
		public override string Type
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property HasVolumeflowData in the schema.
		///</summary>
		[DisplayName("HasVolumeflowData")]
		public override bool HasVolumeflowData
		{
			// The Has flags are plain bools, so each series states explicitly whether it has
			// volume flow data, constant flow, variable flow and acoustic data.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property HasConstantFlow in the schema.
		///</summary>
		[DisplayName("HasConstantFlow")]
		public override bool HasConstantFlow
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property HasVariableFlow in the schema.
		///</summary>
		[DisplayName("HasVariableFlow")]
		public override bool HasVariableFlow
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property HasAcousticData in the schema.
		///</summary>
		[DisplayName("HasAcousticData")]
		public override bool HasAcousticData
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DeltaPaMin in the schema.
		///</summary>
		[DisplayName("DeltaPaMin")]
		public override int DeltaPaMin
		{
			// Nothing here enforces DeltaPaMin ≤ DeltaPaDefault ≤ DeltaPaMax, and all three are
			// whole numbers. Code that relies on that order must check it itself.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DeltaPaMax in the schema.
		///</summary>
		[DisplayName("DeltaPaMax")]
		public override int DeltaPaMax
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DeltaPaDefault in the schema.
		///</summary>
		[DisplayName("DeltaPaDefault")]
		public override int DeltaPaDefault
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property StandardSilencer in the schema.
		///</summary>
		[DisplayName("StandardSilencer")]
		public override string StandardSilencer
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property SpigotType in the schema.
		///</summary>
		[DisplayName("SpigotType")]
		public override string SpigotType
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Leaflet in the schema.
		///</summary>
		[DisplayName("Leaflet")]
		public override string Leaflet
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Size in the schema.
		///</summary>
		[DisplayName("Size")]
		public override string Size
		{
			// Size is text, as are SpigotType, Leaflet and VolumeFlowStep, and none of them is
			// parsed in this model.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property CValue in the schema.
		///</summary>
		[DisplayName("CValue")]
		public override double CValue
		{
			// CValue is a double and Torque is an int. Both are non-nullable, so every series row
			// needs a value for each.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Torque in the schema.
		///</summary>
		[DisplayName("Torque")]
		public override int Torque
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Volume1 in the schema.
		///</summary>
		[DisplayName("Volume1")]
		public override int Volume1
		{
			// Volume1 and Volume5 are required ints, while Volume2 to Volume4 are nullable. A
			// series therefore always has the first and last value but may lack the ones in
			// between.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Volume2 in the schema.
		///</summary>
		[DisplayName("Volume2")]
		public override int? Volume2
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Volume3 in the schema.
		///</summary>
		[DisplayName("Volume3")]
		public override int? Volume3
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Volume4 in the schema.
		///</summary>
		[DisplayName("Volume4")]
		public override int? Volume4
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Volume5 in the schema.
		///</summary>
		[DisplayName("Volume5")]
		public override int Volume5
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property VolumeFlowStep in the schema.
		///</summary>
		[DisplayName("VolumeFlowStep")]
		public override string VolumeFlowStep
		{
			get;
			set;
		}
		#endregion
    }
}
