using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("Translations")]
    public partial class Translations : TranslationsLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property UI_ID in the schema.
		///</summary>
		[DisplayName("UI_ID")]
		public override string UI_ID
		{
			// Each row gives the Text for one UI_ID in one Language, so a lookup needs both values
			// to pick out a single text.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Language in the schema.
		///</summary>
		[DisplayName("Language")]
		public override string Language
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Text in the schema.
		///</summary>
		[DisplayName("Text")]
		public override string Text
		{
			get;
			set;
		}
		#endregion
    }
}
