/*
 * Builds the .110 name and a Blatt800 code for TVM controllers. Unlike most lab control types, it
 * addresses parts and options by index as well as by reference string.
 */
using System.Collections.Generic;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlTVM : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlTVM(IOrderCode ordercode)
            : base(ordercode)
        {
        }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return @"VFC\35-Volumenstromregler-" + SeriesSignature + ".110"; }
        }

        public override string Blatt800
        {
            get
            {
                //TVM-S-DA/SZ-50/150/0A
                List<string> args = new List<string>();

                args.Add("TVM");
                // S and D flags from the first two options of the first part follow TVM; with both
                // set, the first segment is TVM-S-D.
                if (_Ordercode.GetPart(0).GetOption(0).CurrentPresentation == "S")
                {
                    args.Add("S");
                }
                if (_Ordercode.GetPart(0).GetOption(1).CurrentPresentation == "D")
                {
                    args.Add("D");
                }

                string operation1 = string.Join("-", args);

                args = new List<string>();

                args.Add(operation1);
                args.Add(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation);
                // For example, TVM-S-D, size 160 and a first option of the part at index 3
                // presented as 0A give TVM-S-D/160/0A.
                args.Add(_Ordercode.GetPart(3).GetOption(0).CurrentPresentation);

                return string.Join(SEPERATOR, args);
            }
        }

        #endregion // "Public Properties"
    }
}
