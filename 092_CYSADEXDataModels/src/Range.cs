/*
 * Maps the Range table: a database-generated RangeID, MinRangeValue, MaxRangeValue and StepSize as
 * doubles, a Comment, a ZeroAllowed flag and a link to an OrderCodeOption.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("Range")]
	public class Range : RangeLegacy
	{
		[DisplayName("RangeID")]
		[System.ComponentModel.DataAnnotations.Schema.DatabaseGenerated(System.ComponentModel.DataAnnotations.Schema.DatabaseGeneratedOption.Identity)]
		[System.ComponentModel.DataAnnotations.Key]
		public override int RangeID { get; set; }

		[DisplayName("MinRangeValue")]
		public override double MinRangeValue { get; set; }

		[DisplayName("MaxRangeValue")]
		public override double MaxRangeValue { get; set; }

		[DisplayName("StepSize")]
		public override double StepSize { get; set; }

		/// <summary>
		/// OrderCodeOptionID holds the key value of the related OrderCodeOption. The navigation
		/// property below has no override and no DisplayName, unlike every other property here.
		/// </summary>
		[DisplayName("OrderCodeOptionID")]
		public override int OrderCodeOptionID { get; set; }
		/// <summary>
		/// Its name lets convention-based mapping pair it with OrderCodeOptionID as that property's
		/// foreign key.
		/// </summary>
		public OrderCodeOption OrderCodeOption { get; set; }

		[DisplayName("Comment")]
		public override string Comment { get; set; }

		/// <summary>
		/// ZeroAllowed is a non-nullable bool, so an unset value is false.
		/// </summary>
		[DisplayName("ZeroAllowed")]
		public override bool ZeroAllowed { get; set; }
	}
}
