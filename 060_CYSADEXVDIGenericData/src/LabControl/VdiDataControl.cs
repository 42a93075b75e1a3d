/*
 * Base for lab control products. All dimensions are zero and material, size, colours and Blatt800
 * are empty, while LipSeal, SeriesSignature, Cladding and ControlComponent read parts 01, 03 and
 * 04 so that subclasses can build .110 names and Blatt800 codes. The optional readers return an
 * empty string when their part or option is absent, so subclasses can test for empty before they
 * add a separator.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public abstract class VdiDataControl : VdiDataBase
    {
        #region "Construction and Destruction"

        public VdiDataControl(IOrderCode ordercode)
            : base(ordercode)
        {
            _DefaultArguments = null;
            // Same layout as the fire damper string (a quoted {0}, then {1}), but with the six
            // numbers in other signs.
            DimensioningArguments = "\"{0}\" {1} 0.7071068 0.3535534 -0.6123724 -0.7071068 0.3535534 -0.6123724";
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

        public override string Blatt800
        {
            get { return string.Empty; }
        }

        public override double Depth
        {
            get { return 0; }
        }

        public override double Diameter
        {
            get { return 0; }
        }

        public override double Height
        {
            get { return 0; }
        }

        public override double Length
        {
            get { return 0; }
        }

        public override string Material
        {
            get { return string.Empty; }
        }

        public override string Size
        {
            get { return string.Empty; }
        }

        public override double Width
        {
            get { return 0; }
        }

        public string LipSeal
        {
            get
            {
                // Part 03 is optional; without it the result is empty rather than null, so
                // subclasses can compare it with string.Empty.
                if (_Ordercode.GetPart("03") == null) return string.Empty;
                return _Ordercode.GetPart("03").CurrentPresentation;
            }
        }

        public string SeriesSignature
        {
            get
            {
                // For these five series the hyphen is removed, so TVA-D becomes TVAD. For any
                // other series, every -Ex occurrence is removed, so TVR-Ex becomes TVR and TVR
                // stays unchanged.
                List<string> tva_d = new List<string> {"TVA-D", "TVR-D", "TVZ-D", "TVJ-D", "TVT-D"};
                if (tva_d.Contains(_Ordercode.GetPart("01").CurrentPresentation))
                {
                    return _Ordercode.GetPart("01").CurrentPresentation.Replace("-", string.Empty);
                }
                return _Ordercode.GetPart("01").CurrentPresentation.Replace("-Ex", string.Empty);
            }
        }

        public string Cladding
        {
            get
            {
                // A missing option gives empty cladding. VdiDataControlRN tests for D, while the
                // Silenzio types test only for empty.
                if (_Ordercode.GetPart("01").GetOption("01") == null) return string.Empty;
                return _Ordercode.GetPart("01").GetOption("01").CurrentPresentation;
            }
        }

        /// <summary>
        /// This property return the control component for the VDI-Data 800 if the component exisit in the order code. if not the return value is string.empty
        /// </summary>
        public string ControlComponent
        {
            get
            {
                // Part 04 counts only if it is in the part list and its access state is not
                // AccessDenied; a denied or absent part gives an empty string.
                if (_Ordercode.GetParts().Contains(_Ordercode.GetPart("04")))
                {
                    if (_Ordercode.GetPart("04") != null && _Ordercode.GetPart("04").AccessState != Core.Model.Enumeration.AccessState.AccessDenied)
                    {
                        return _Ordercode.GetPart("04").CurrentPresentation;
                    }
                    return string.Empty;
                }
                return string.Empty;
            }
        }

        #endregion // "Public Properties"

        /// <summary>
        /// Separator that subclasses use to join Blatt800 segments.
        /// </summary>
        protected const string SEPERATOR = "/";
        protected const string FILEDIR = @"VFC\";
        /// <summary>
        /// Folder prefix for .110 names. It is readonly, so subclasses cannot change it, and some
        /// of them write VFC\ as a literal instead.
        /// </summary>
        protected readonly string DirectoryOfPart = @"VFC\";
    }
}
