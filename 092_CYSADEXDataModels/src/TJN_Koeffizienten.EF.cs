using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("TJN_Koeffizienten")]
    public partial class TJN_Koeffizienten : TJN_KoeffizientenLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Id in the schema.
		///</summary>
		[Key]
		[DisplayName("Id")]
		public int Id
		{
			// Id is declared here without override and is the table's key. K1 to K8 below override
			// base members.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K1 in the schema.
		///</summary>
		[DisplayName("K1")]
		public override double K1
		{
			// K1 to K8 are eight non-nullable doubles and are the only other columns. Every row
			// must supply all eight, because a NULL cannot be read into them.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K2 in the schema.
		///</summary>
		[DisplayName("K2")]
		public override double K2
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K3 in the schema.
		///</summary>
		[DisplayName("K3")]
		public override double K3
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K4 in the schema.
		///</summary>
		[DisplayName("K4")]
		public override double K4
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K5 in the schema.
		///</summary>
		[DisplayName("K5")]
		public override double K5
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K6 in the schema.
		///</summary>
		[DisplayName("K6")]
		public override double K6
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K7 in the schema.
		///</summary>
		[DisplayName("K7")]
		public override double K7
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property K8 in the schema.
		///</summary>
		[DisplayName("K8")]
		public override double K8
		{
			get;
			set;
		}
		#endregion
    }
}
