/*
 * Supplies default VDI values: text fields are empty strings and dimensions are NaN, while Size
 * and Series are read from the order code's current presentations.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using System;
using System.Security.Cryptography.X509Certificates;
using CYSADEX.Core.Model;

namespace CYSADEX.VDIGenericData
{
    public class VdiDataBase:VDIData
    {
        protected readonly string MATERIAL_DEFAULT = "sendzimir verzinktes Stahlblech";
        public VdiDataBase(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string Blatt110_Farbe2 => "";

        public override string Blatt110_Farbe3 => "";

        public override string Blatt800 => "";

        /// <summary>
        /// NaN stands in for an absent dimension, and any comparison with NaN is false, so check
        /// with double.IsNaN.
        /// </summary>
        public override double Depth => Double.NaN;

        public override double Diameter =>  Double.NaN;

        public override double Height => Double.NaN;

        public override double Length => Double.NaN;
        public override string Material => "";
        /// <summary>
        /// Size comes from option "01" inside part "02", unlike Series, which reads part "01"
        /// itself.
        /// </summary>
        public override string Size => _Ordercode.GetPart("02").GetOption("01").CurrentPresentation;

        public override string VDI110Filename => "";

        public override double Width => Double.NaN;

        public string Series => _Ordercode.GetPart("01").CurrentPresentation;
    }
}
