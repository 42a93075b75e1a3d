using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Silencers")]
    public partial class VFC_Silencers : VFC_SilencersLegacy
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
		/// There are no comments for Property Valid in the schema.
		///</summary>
		[DisplayName("Valid")]
		public override bool Valid
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property InternalName in the schema.
		///</summary>
		[DisplayName("InternalName")]
		public override string InternalName
		{
			// InternalName and DisplayName are separate columns, so the name shown to users can
			// change without touching the internal one.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DisplayName in the schema.
		///</summary>
		[DisplayName("DisplayName")]
		public override string DisplayName
		{
			get;
			set;
		}

		/// <summary>
		/// This property is obsolete and indicates that it not used anymore.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
		[DisplayName("Description")]
		public override string Description
		{
			// Obsolete with error set turns every source reference to Description into a compile
			// error. ProductGroup, Branch, DateCreated and DateChanged below are marked the same
			// way.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property VFCOnly in the schema.
		///</summary>
		[DisplayName("VFCOnly")]
		public override bool VFCOnly
		{
			// VFCOnly is a plain bool, so every silencer row must state it as true or false.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property OrderCodeTemplate in the schema.
		///</summary>
		[DisplayName("OrderCodeTemplate")]
		public override string OrderCodeTemplate
		{
			// OrderCodeTemplate and Lengths are stored as text and are not parsed in this model.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Lengths in the schema.
		///</summary>
		[DisplayName("Lengths")]
		public override string Lengths
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property NominalWidthMin in the schema.
		///</summary>
		[DisplayName("NominalWidthMin")]
		public override int? NominalWidthMin
		{
			// NominalWidthMin is a nullable int: null means no minimum is stored, which is not the
			// same as a minimum of zero.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Usage in the schema.
		///</summary>
		[DisplayName("Usage")]
		public override string Usage
		{
			get;
			set;
		}

		/// <summary>
		/// This property is obsolete and indicates that it not used anymore.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
		[DisplayName("ProductGroup")]
		public override string ProductGroup
		{
			get;
			set;
		}

		/// <summary>
		/// This property is obsolete and indicates that it not used anymore.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
		[DisplayName("Branch")]
		public override string Branch
		{
			get;
			set;
		}

		/// <summary>
		/// This property is obsolete and indicates that it not used anymore.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
		[DisplayName("DateCreated")]
		public override DateTime? DateCreated
		{
			get;
			set;
		}

		/// <summary>
		/// This property is obsolete and indicates that it not used anymore.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
		[DisplayName("DateChanged")]
		public override DateTime? DateChanged
		{
			get;
			set;
		}
		#endregion
    }
}
