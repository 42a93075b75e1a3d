using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("TJN_Massangaben")]
    public partial class TJN_Massangaben : TJN_MassangabenLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Serie in the schema.
		///</summary>
		[DisplayName("Serie")]
		public override string Serie
		{
			// Serie is text and Groesse is an integer here. In TJN_Korrekturwerte, Groesse is
			// text, so a join between the two tables needs a conversion.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Groesse in the schema.
		///</summary>
		[DisplayName("Groesse")]
		public override int Groesse
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property D5 in the schema.
		///</summary>
		[DisplayName("D5")]
		public override int D5
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property D4 in the schema.
		///</summary>
		[DisplayName("D4")]
		public override int D4
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property D3 in the schema.
		///</summary>
		[DisplayName("D3")]
		public override int D3
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Ageo in the schema.
		///</summary>
		[DisplayName("Ageo")]
		public override double Ageo
		{
			// Ageo, Aeff and dEff are doubles, while D5, D4 and D3 are whole numbers. All six are
			// non-nullable, so each row needs a value in every one of them.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Aeff in the schema.
		///</summary>
		[DisplayName("Aeff")]
		public override double Aeff
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property dEff in the schema.
		///</summary>
		[DisplayName("dEff")]
		public override double dEff
		{
			get;
			set;
		}
		#endregion
    }
}
