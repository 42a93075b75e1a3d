/*
 * Base for several controller types. The .110 name gets an -Easy suffix, and Blatt800 is built
 * from MapFirstPart, Size and an optional lip seal. Subclasses either override MapFirstPart or
 * replace Blatt800 entirely.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlTVJ : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlTVJ(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return DirectoryOfPart + @"35-Regeljalousieklappe-" + SeriesSignature + "-Easy.110"; }
        }

        public override string Blatt800
        {
            get
            {
                // Size is empty in VdiDataControl, so unless a subclass overrides Size the segment
                // after the first separator is empty.
                string operation1 =  MapFirstPart() + SEPERATOR + Size;
                
                // ReSharper disable ConvertIfStatementToReturnStatement
                if (LipSeal != string.Empty)
                {
                    return operation1 + SEPERATOR + LipSeal;
                }
                // ReSharper restore ConvertIfStatementToReturnStatement

                return operation1;
            }
        }

        /// <summary>
        /// Virtual so a subclass can change the leading segment without rewriting Blatt800.
        /// </summary>
        protected virtual string MapFirstPart()
        {
            return Series + CEasy;
        }

        #endregion // "Public Properties"

        protected const string CEasy = "-Easy";
    }
}
