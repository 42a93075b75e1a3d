using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("TJN_Korrekturwerte")]
    public partial class TJN_Korrekturwerte : TJN_KorrekturwerteLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Groesse in the schema.
		///</summary>
		[DisplayName("Groesse")]
		public override string Groesse
		{
			// Groesse is text here, while Variante and Neigungswinkel are integers, so a row
			// lookup combines an exact string match with exact integer matches. DPx and Lwa are
			// the non-nullable values read from the matching row.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Variante in the schema.
		///</summary>
		[DisplayName("Variante")]
		public override int Variante
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Neigungswinkel in the schema.
		///</summary>
		[DisplayName("Neigungswinkel")]
		public override int Neigungswinkel
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DPx in the schema.
		///</summary>
		[DisplayName("DPx")]
		public override double DPx
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Lwa in the schema.
		///</summary>
		[DisplayName("Lwa")]
		public override double Lwa
		{
			get;
			set;
		}
		#endregion
    }
}
