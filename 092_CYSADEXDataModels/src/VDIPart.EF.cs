using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VDIPart")]
    public partial class VDIPart : VDIPartLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Id in the schema.
		///</summary>
		[Key]
		[DisplayName("Id")]
		public override int Id
		{
			// Id is the key, and PartName is the only other column.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property PartName in the schema.
		///</summary>
		[DisplayName("PartName")]
		public override string PartName
		{
			get;
			set;
		}
		#endregion
    }
}
