using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("Throttling_Acoustic_Data")]
    public partial class Throttling_Acoustic_Data : Throttling_Acoustic_DataLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Id in the schema.
		///</summary>
		[Key]
		[DisplayName("Id")]
		public override int Id
		{
			// Each row holds one set of throttling and acoustic coefficients. Id is the only key,
			// so several rows can share the same Type, SpigotDiameter, Option and Category, and a
			// lookup on those four columns can return more than one row.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Type in the schema.
		///</summary>
		[DisplayName("Type")]
		public override string Type
		{
			// Type, SpigotDiameter, Option and Category are all text, so a match must use the
			// stored spelling. Nothing here normalises them to numbers.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property SpigotDiameter in the schema.
		///</summary>
		[DisplayName("SpigotDiameter")]
		public override string SpigotDiameter
		{
			// Diameters stored as text sort by character, not by value: "100" sorts before "80".
			// Parse them before any range or size comparison.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Option in the schema.
		///</summary>
		[DisplayName("Option")]
		public override string Option
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Category in the schema.
		///</summary>
		[DisplayName("Category")]
		public override string Category
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property OffsetDL in the schema.
		///</summary>
		[DisplayName("OffsetDL")]
		public override string OffsetDL
		{
			// OffsetDL is text even though it sits among numeric coefficients, so convert it
			// before using it in a calculation.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_Dp in the schema.
		///</summary>
		[DisplayName("K1_Dp")]
		public override double K1_Dp
		{
			// The Dp group has four coefficients, K1 to K4, while each band group below has five.
			// Code that walks the columns by position must not assume the groups are the same
			// size.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_Dp in the schema.
		///</summary>
		[DisplayName("K2_Dp")]
		public override double K2_Dp
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_Dp in the schema.
		///</summary>
		[DisplayName("K3_Dp")]
		public override double K3_Dp
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_Dp in the schema.
		///</summary>
		[DisplayName("K4_Dp")]
		public override double K4_Dp
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_63 in the schema.
		///</summary>
		[DisplayName("K1_63")]
		public override double K1_63
		{
			// The suffixes 63, 125, 250, 500, 1k, 2k, 4k and 8k follow the octave band centre
			// frequencies, and each band has its own K1 to K5 set. LwA carries a further set of
			// five.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_63 in the schema.
		///</summary>
		[DisplayName("K2_63")]
		public override double K2_63
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_63 in the schema.
		///</summary>
		[DisplayName("K3_63")]
		public override double K3_63
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_63 in the schema.
		///</summary>
		[DisplayName("K4_63")]
		public override double K4_63
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_63 in the schema.
		///</summary>
		[DisplayName("K5_63")]
		public override double K5_63
		{
			// Every coefficient is a non-nullable double, so each column needs a value in every
			// row; a database NULL cannot be read into these properties.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_125 in the schema.
		///</summary>
		[DisplayName("K1_125")]
		public override double K1_125
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_125 in the schema.
		///</summary>
		[DisplayName("K2_125")]
		public override double K2_125
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_125 in the schema.
		///</summary>
		[DisplayName("K3_125")]
		public override double K3_125
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_125 in the schema.
		///</summary>
		[DisplayName("K4_125")]
		public override double K4_125
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_125 in the schema.
		///</summary>
		[DisplayName("K5_125")]
		public override double K5_125
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_250 in the schema.
		///</summary>
		[DisplayName("K1_250")]
		public override double K1_250
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_250 in the schema.
		///</summary>
		[DisplayName("K2_250")]
		public override double K2_250
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_250 in the schema.
		///</summary>
		[DisplayName("K3_250")]
		public override double K3_250
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_250 in the schema.
		///</summary>
		[DisplayName("K4_250")]
		public override double K4_250
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_250 in the schema.
		///</summary>
		[DisplayName("K5_250")]
		public override double K5_250
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_500 in the schema.
		///</summary>
		public override double K1_500
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_500 in the schema.
		///</summary>
		[DisplayName("K2_500")]
		public override double K2_500
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_500 in the schema.
		///</summary>
		[DisplayName("K3_500")]
		public override double K3_500
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_500 in the schema.
		///</summary>
		[DisplayName("K4_500")]
		public override double K4_500
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_500 in the schema.
		///</summary>
		[DisplayName("K5_500")]
		public override double K5_500
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_1k in the schema.
		///</summary>
		[DisplayName("K1_1k")]
		public override double K1_1k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_1k in the schema.
		///</summary>
		[DisplayName("K2_1k")]
		public override double K2_1k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_1k in the schema.
		///</summary>
		[DisplayName("K3_1k")]
		public override double K3_1k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_1k in the schema.
		///</summary>
		[DisplayName("K4_1k")]
		public override double K4_1k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_1k in the schema.
		///</summary>
		[DisplayName("K5_1k")]
		public override double K5_1k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_2k in the schema.
		///</summary>
		[DisplayName("K1_2k")]
		public override double K1_2k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_2k in the schema.
		///</summary>
		[DisplayName("K2_2k")]
		public override double K2_2k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_2k in the schema.
		///</summary>
		[DisplayName("K3_2k")]
		public override double K3_2k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_2k in the schema.
		///</summary>
		[DisplayName("K4_2k")]
		public override double K4_2k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_2k in the schema.
		///</summary>
		[DisplayName("K5_2k")]
		public override double K5_2k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_4k in the schema.
		///</summary>
		[DisplayName("K1_4k")]
		public override double K1_4k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_4k in the schema.
		///</summary>
		[DisplayName("K2_4k")]
		public override double K2_4k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_4k in the schema.
		///</summary>
		[DisplayName("K3_4k")]
		public override double K3_4k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_4k in the schema.
		///</summary>
		[DisplayName("K4_4k")]
		public override double K4_4k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_4k in the schema.
		///</summary>
		[DisplayName("K5_4k")]
		public override double K5_4k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_8k in the schema.
		///</summary>
		[DisplayName("K1_8k")]
		public override double K1_8k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_8k in the schema.
		///</summary>
		[DisplayName("K2_8k")]
		public override double K2_8k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_8k in the schema.
		///</summary>
		[DisplayName("K3_8k")]
		public override double K3_8k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_8k in the schema.
		///</summary>
		[DisplayName("K4_8k")]
		public override double K4_8k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_8k in the schema.
		///</summary>
		[DisplayName("K5_8k")]
		public override double K5_8k
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1_LwA in the schema.
		///</summary>
		public override double K1_LwA
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2_LwA in the schema.
		///</summary>
		[DisplayName("K2_LwA")]
		public override double K2_LwA
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3_LwA in the schema.
		///</summary>
		[DisplayName("K3_LwA")]
		public override double K3_LwA
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4_LwA in the schema.
		///</summary>
		[DisplayName("K4_LwA")]
		public override double K4_LwA
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5_LwA in the schema.
		///</summary>
		[DisplayName("K5_LwA")]
		public override double K5_LwA
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Res_1 in the schema.
		///</summary>
		[DisplayName("Res_1")]
		public override string Res_1
		{
			// Res_1 and Res_2 are text, while Res_3 and Res_4 are doubles, so the four Res columns
			// cannot be handled as one uniform group.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Res_2 in the schema.
		///</summary>
		[DisplayName("Res_2")]
		public override string Res_2
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Res_3 in the schema.
		///</summary>
		[DisplayName("Res_3")]
		public override double Res_3
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Res_4 in the schema.
		///</summary>
		[DisplayName("Res_4")]
		public override double Res_4
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Active in the schema.
		///</summary>
		public override int Active
		{
			// Active is an int, not a bool, so any stored integer is allowed. Code that treats it
			// as a flag must decide what a value other than 0 or 1 means.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property OrderCode in the schema.
		///</summary>
		[DisplayName("OrderCode")]
		public override string OrderCode 
		{ 
			// A new instance starts with an empty OrderCode rather than null. When a row is
			// loaded, the stored value replaces this default, and that value may be null if the
			// column allows it.
			get;
			set;
		} = string.Empty;
		#endregion
    }
}
