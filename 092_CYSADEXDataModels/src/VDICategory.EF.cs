using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VDICategory")]
    public partial class VDICategory : VDICategoryLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Id in the schema.
		///</summary>
		[Key]
		[DisplayName("Id")]
		public override int Id
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property PartId in the schema.
		///</summary>
		[DisplayName("PartId")]
		public override int PartId
		{
			// PartId is a plain int with no navigation property or ForeignKey attribute in this
			// model. Any link to another table is therefore kept only by the stored values.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property CategoryNumber in the schema.
		///</summary>
		[DisplayName("CategoryNumber")]
		public override int CategoryNumber
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property CategoryName in the schema.
		///</summary>
		[DisplayName("CategoryName")]
		public override string CategoryName
		{
			get;
			set;
		}
		#endregion
    }
}
