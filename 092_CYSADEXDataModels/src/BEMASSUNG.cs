using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Maps the BEMASSUNG table through overrides of BEMASSUNGLegacy. Almost every dimension is a
    /// nullable double, so an absent measurement loads as null rather than zero. Callers must
    /// handle null before doing arithmetic. Member b carries Obsolete with error set to true, so
    /// any compiled use of it in code fails the build. Entity Framework Core can still map it
    /// through reflection.
    /// </summary>
    [Table("BEMASSUNG")]
	public class BEMASSUNG : BEMASSUNGLegacy
    {
        #region C# specific members

        #region Column values

        /// <summary>
        /// ID
        /// </summary>
        [DisplayName("Id")]
        public override int Id { get; set; }

        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// MarketArea
        /// </summary>
        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        /// <summary>
        /// Valid
        /// </summary>
        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        /// <summary>
        /// A0
        /// </summary>
        [DisplayName("A0")]
        public override double? A0 { get; set; }

        /// <summary>
        /// b
        /// </summary>
        [DisplayName("b")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? b { get; set; }

        /// <summary>
        /// B0
        /// </summary>
        [DisplayName("B0")]
        public override double? B0 { get; set; }

        /// <summary>
        /// B1
        /// </summary>
        [DisplayName("B1")]
        public override double? B1 { get; set; }

        /// <summary>
        /// B2
        /// </summary>
        [DisplayName("B2")]
        public override double? B2 { get; set; }

        /// <summary>
        /// C0
        /// </summary>
        [DisplayName("C0")]
        public override double? C0 { get; set; }

        /// <summary>
        /// D0
        /// </summary>
        [DisplayName("D0")]
        public override double? D0 { get; set; }

        /// <summary>
        /// D1
        /// </summary>
        [DisplayName("D1")]
        public override double? D1 { get; set; }

        /// <summary>
        /// D2
        /// </summary>
        [DisplayName("D2")]
        public override double? D2 { get; set; }

        /// <summary>
        /// D3
        /// </summary>
        [DisplayName("D3")]
        public override double? D3 { get; set; }

        /// <summary>
        /// D4
        /// </summary>
        [DisplayName("D4")]
        public override double? D4 { get; set; }

        /// <summary>
        /// D5
        /// </summary>
        [DisplayName("D5")]
        public override double? D5 { get; set; }

        /// <summary>
        /// E1
        /// </summary>
        [DisplayName("E1")]
        public override double? E1 { get; set; }

        /// <summary>
        /// F1
        /// </summary>
        [DisplayName("F1")]
        public override double? F1 { get; set; }

        /// <summary>
        /// G0
        /// </summary>
        [DisplayName("G0")]
        public override double? G0 { get; set; }

        /// <summary>
        /// H0
        /// </summary>
        [DisplayName("H0")]
        public override double? H0 { get; set; }

        /// <summary>
        /// H1
        /// </summary>
        [DisplayName("H1")]
        public override double? H1 { get; set; }

        /// <summary>
        /// H2
        /// </summary>
        [DisplayName("H2")]
        public override double? H2 { get; set; }

        /// <summary>
        /// H3
        /// </summary>
        [DisplayName("H3")]
        public override double? H3 { get; set; }

        /// <summary>
        /// H4
        /// </summary>
        [DisplayName("H4")]
        public override double? H4 { get; set; }

        /// <summary>
        /// H5
        /// </summary>
        [DisplayName("H5")]
        public override double? H5 { get; set; }

        /// <summary>
        /// H6
        /// </summary>
        [DisplayName("H6")]
        public override double? H6 { get; set; }

        /// <summary>
        /// H7
        /// </summary>
        [DisplayName("H7")]
        public override double? H7 { get; set; }

        /// <summary>
        /// H8
        /// </summary>
        [DisplayName("H8")]
        public override double? H8 { get; set; }

        /// <summary>
        /// K0
        /// </summary>
        [DisplayName("K0")]
        public override double? K0 { get; set; }

        /// <summary>
        /// K1
        /// </summary>
        [DisplayName("K1")]
        public override double? K1 { get; set; }

        /// <summary>
        /// K2
        /// </summary>
        [DisplayName("K2")]
        public override double? K2 { get; set; }

        /// <summary>
        /// K3
        /// </summary>
        [DisplayName("K3")]
        public override double? K3 { get; set; }

        /// <summary>
        /// K4
        /// </summary>
        [DisplayName("K4")]
        public override double? K4 { get; set; }

        /// <summary>
        /// L0
        /// </summary>
        [DisplayName("L0")]
        public override double? L0 { get; set; }

        /// <summary>
        /// L1
        /// </summary>
        [DisplayName("L1")]
        public override double? L1 { get; set; }

        /// <summary>
        /// L2
        /// </summary>
        [DisplayName("L2")]
        public override double? L2 { get; set; }

        /// <summary>
        /// L3
        /// </summary>
        [DisplayName("L3")]
        public override double? L3 { get; set; }

        /// <summary>
        /// P0
        /// </summary>
        [DisplayName("P0")]
        public override double? P0 { get; set; }

        /// <summary>
        /// Q0
        /// </summary>
        [DisplayName("Q0")]
        public override double? Q0 { get; set; }

        /// <summary>
        /// Q1
        /// </summary>
        [DisplayName("Q1")]
        public override double? Q1 { get; set; }

        /// <summary>
        /// Q2
        /// </summary>
        [DisplayName("Q2")]
        public override double? Q2 { get; set; }

        /// <summary>
        /// Q3
        /// </summary>
        [DisplayName("Q3")]
        public override double? Q3 { get; set; }

        /// <summary>
        /// Q4
        /// </summary>
        [DisplayName("Q4")]
        public override double? Q4 { get; set; }

        /// <summary>
        /// R0
        /// </summary>
        [DisplayName("R0")]
        public override double? R0 { get; set; }

        /// <summary>
        /// R1
        /// </summary>
        [DisplayName("R1")]
        public override double? R1 { get; set; }

        /// <summary>
        /// R2
        /// </summary>
        [DisplayName("R2")]
        public override double? R2 { get; set; }

        /// <summary>
        /// R3
        /// </summary>
        [DisplayName("R3")]
        public override double? R3 { get; set; }

        /// <summary>
        /// S1
        /// </summary>
        [DisplayName("S1")]
        public override double? S1 { get; set; }

        /// <summary>
        /// S2
        /// </summary>
        [DisplayName("S2")]
        public override double? S2 { get; set; }

        /// <summary>
        /// S3
        /// </summary>
        [DisplayName("S3")]
        public override double? S3 { get; set; }

        /// <summary>
        /// T
        /// </summary>
        [DisplayName("T")]
        public override string T { get; set; }

        /// <summary>
        /// T1
        /// </summary>
        [DisplayName("T1")]
        public override double? T1 { get; set; }

        /// <summary>
        /// T2
        /// </summary>
        [DisplayName("T2")]
        public override double? T2 { get; set; }

        /// <summary>
        /// U1
        /// </summary>
        [DisplayName("U1")]
        public override double? U1 { get; set; }

        /// <summary>
        /// U2
        /// </summary>
        [DisplayName("U2")]
        public override double? U2 { get; set; }

        /// <summary>
        /// U3
        /// </summary>
        [DisplayName("U3")]
        public override double? U3 { get; set; }

        /// <summary>
        /// U4
        /// </summary>
        [DisplayName("U4")]
        public override double? U4 { get; set; }

        /// <summary>
        /// U5
        /// </summary>
        [DisplayName("U5")]
        public override double? U5 { get; set; }

        /// <summary>
        /// U6
        /// </summary>
        [DisplayName("U6")]
        public override double? U6 { get; set; }

        /// <summary>
        /// V0
        /// </summary>
        [DisplayName("V0")]
        public override double? V0 { get; set; }

        /// <summary>
        /// W0
        /// </summary>
        [DisplayName("W0")]
        public override double? W0 { get; set; }

        /// <summary>
        /// Y0
        /// </summary>
        [DisplayName("Y0")]
        public override double? Y0 { get; set; }

        /// <summary>
        /// Z
        /// </summary>
        [DisplayName("Z")]
        public override string Z { get; set; }

        /// <summary>
        /// Z0
        /// </summary>
        [DisplayName("Z0")]
        public override string Z0 { get; set; }

        /// <summary>
        /// KOM
        /// </summary>
        [DisplayName("KOM")]
        public override double? KOM { get; set; }

        /// <summary>
        /// KOMMENTAR
        /// </summary>
        [DisplayName("KOMMENTAR")]
        public override string KOMMENTAR { get; set; }

        #endregion

        #region TableLinks

        #endregion

        #endregion
    }
}
