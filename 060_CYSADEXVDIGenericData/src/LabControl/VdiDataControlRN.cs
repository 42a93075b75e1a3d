/*
 * Builds a Blatt800 code for RN type controllers from cladding, size, lip seal and control
 * component, and picks one of three .110 files from the series signature.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlRN : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlRN(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get
            {
                string blatt800 = string.Empty;
                // A null size becomes empty, so the code still starts with RN/ or RND/.
                string size = _Ordercode.GetPart("02").GetOption("01").CurrentPresentation ?? "";

                // Only cladding D selects the RND prefix; any other or empty cladding gives RN.
                if (Cladding == "D")
                {
                    blatt800 = "RND" + SEPERATOR + size;
                }
                else
                {
                    blatt800 = "RN" + SEPERATOR + size;
                }

                string lipSeal = LipSeal;
                if (lipSeal != string.Empty)
                {
                    lipSeal = SEPERATOR + lipSeal;
                }

                string controlComponent = ControlComponent;
                if (controlComponent != string.Empty)
                {
                    controlComponent = SEPERATOR + controlComponent;
                }

                // Optional segments carry their own leading separator, so absent ones leave no
                // empty slot. For example, size 125, no cladding, no lip seal and component EM
                // give RN/125/EM.
                blatt800 += lipSeal + controlComponent;


                return blatt800;
            }
        }

        public override string VDI110Filename
        {
           
            get
            {
                 
                // The checks run in order, so a signature containing D wins over S. A signature
                // with neither letter gets the plain RN file.
                if (SeriesSignature.Contains("D"))
                {
                    return DirectoryOfPart + @"35-Volumenstromregler-RND.110";
                }
                
                // ReSharper disable RedundantIfElseBlock
                if (SeriesSignature.Contains("S"))
                {
                    return DirectoryOfPart + @"35-Volumenstromregler-RNS.110";
                }
                // ReSharper restore RedundantIfElseBlock
                
                return DirectoryOfPart + @"35-Volumenstromregler-RN.110";
            }
        }

        #endregion // "Public Properties"
    }
}
