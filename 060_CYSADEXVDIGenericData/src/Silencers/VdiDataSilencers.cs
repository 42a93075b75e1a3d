/*
 * Base for silencer types. Dimensions are zero and size, material, colours and Blatt800 are empty,
 * so a subclass only has to supply the .110 name built with DirectoryOfPart.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Silencers
{
    public abstract class VdiDataSilencers : VDIData
    {
        #region "Fields"
        
        /// <summary>
        /// Readonly folder prefix for all silencer file names; subclasses cannot replace it.
        /// </summary>
        protected readonly string DirectoryOfPart = @"SD\";

        #endregion // "Fields"

        #region "Construction and Destruction"

        public VdiDataSilencers(IOrderCode ordercode) : base(ordercode)
        {
            // Clears the inherited default arguments for every silencer type.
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
    }
}
