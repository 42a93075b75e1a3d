/*
 * Base for filter products. Size, dimensions, colours, material and Blatt800 are all neutral
 * values (zero or empty), so a subclass only has to supply its .110 file name, which it usually
 * prefixes with DirectoryOfPart.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    public abstract class VdiDataFilter : VDIData
    {
        #region "Construction and Destruction"

        public VdiDataFilter(IOrderCode ordercode) : base(ordercode)
        {
            // Clears the inherited default arguments for every filter type.
            _DefaultArguments = null;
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

        #endregion // "Public Properties"

        #region "Protected Fields"

        /// <summary>
        /// Folder prefix for the file names of subclasses. It is a writable field, so a subclass
        /// constructor can replace it, as VdiDataFilterTFP does with LD\.
        /// </summary>
        protected string DirectoryOfPart = @"FILTER\";

        #endregion // "Protected Fields"
    }
}
