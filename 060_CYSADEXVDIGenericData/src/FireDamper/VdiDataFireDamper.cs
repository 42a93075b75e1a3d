/*
 * Base for fire damper types. Linear dimensions are NaN, Diameter and Size come from part 03, and
 * protected helpers read series, country, attached part and accessory from parts 01, 02, 04 and 06
 * so that subclasses can join them into Blatt800 codes. The accessories dictionary stays null
 * until InitAccessories replaces it with an empty one. VDI110Filename here returns only the BSK
 * folder, so subclasses combine it with their own file.
 */
using System.Collections.Generic;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.FireDamper
{
    public class VdiDataFireDamper : VDIData
    {
        #region "Construction and Destruction"

        public VdiDataFireDamper(IOrderCode ordercode) : base(ordercode) 
        {
            _DefaultArguments = null;
            // Two placeholders, with {0} in quotes, followed by six fixed numbers. The lab control
            // types use the same numbers with other signs.
            DimensioningArguments = "\"{0}\" {1} -0.7071068 0.3535534 0.6123724"
                                      + " 0.7071068 0.3535534 0.6123724";
        }

        #endregion

        #region "Public Properties"

        public override string Blatt110_Farbe2
        {
            get { return string.Empty; }
        }

        public override string Blatt110_Farbe3
        {
            get { return string.Empty; }
        }

        public override double Depth
        {
            // NaN rather than zero marks a dimension as not applicable; NaN compares unequal even
            // to itself, so callers must test it with double.IsNaN.
            get { return double.NaN; }
        }

        public override double Diameter
        {
            // Option 01 of part 03 is read as a double through the signature; VdiDataFKRS_EU
            // writes this value into its Blatt800 code.
            get { return _Ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue<double>(); }
        }

        public override double Height
        {
            get { return double.NaN; }
        }

        public override double Length
        {
            get { return double.NaN; }
        }

        public override string Material
        {
            get { return string.Empty; }
        }

        public override string Size
        {
            // The whole presentation of part 03 serves as the size text that VdiDataFKS_EU and
            // VdiDataFK_EU put into Blatt800.
            get { return _Ordercode.GetPart("03").CurrentPresentation; }
        }

        public override double Width
        {
            get { return double.NaN; }
        }

        public override string Blatt800
        {
            get { return string.Empty; }
        }

        public override string VDI110Filename
        {
            get { return DirectoryOfFile; }
        }


        public override Dictionary<string, int> Accessories
        {
            // Null until InitAccessories has run.
            get { return _accessories; }
        }

        #endregion // "Public Properties"

        #region "Internal Methods"

        /// <summary>
        /// Ignores productData and always starts a new empty dictionary, dropping any earlier
        /// entries.
        /// </summary>
        public override void InitAccessories(object productData)
        {
            _accessories = new Dictionary<string, int>();
        }

        #endregion // "Internal Methods"

        #region "Protected Methods"

        /// <summary>
        /// Virtual so a subclass can supply another series text; the default is the signature
        /// presentation of part 01.
        /// </summary>
        protected virtual string GetSeries()
        {
            return _Ordercode.GetPart("01").CurrentSignature.Presentation;
        }

        /// <summary>
        /// Subclasses compare this with Z00 to decide whether the accessory appears in Blatt800.
        /// </summary>
        protected string GetAccessories()
        {
            return _Ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation;
        }

        protected string GetCountry()
        {
            return _Ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation;
        }

        protected string GetAttachesPart()
        {
            return _Ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation;
        }

        #endregion // "Protected Methods"

        #region "Protected Fields"

        protected Dictionary<string, int> _accessories;

        protected const string Separator = "/";

        /// <summary>
        /// Folder prefix for all fire damper .110 files; because of the trailing backslash,
        /// Path.Combine and plain concatenation give the same path.
        /// </summary>
        protected const string DirectoryOfFile = @"BSK\";

        #endregion // "Protected Fields"
    }
}
