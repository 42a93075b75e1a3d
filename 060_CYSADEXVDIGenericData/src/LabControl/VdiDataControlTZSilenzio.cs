/*
 * Controller type that replaces both values of its TVJ base. The .110 name contains the series
 * signature, and Blatt800 joins a name chosen by cladding, the size option and option 01 of part
 * 04.
 */
using System.Collections.Generic;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlTZSilenzio : VdiDataControlTVJ
    {
         public VdiDataControlTZSilenzio(IOrderCode ordercode) : base(ordercode) { }

         public override string VDI110Filename
         {
             get
             {
                 return @"VFC\35-Volumenstromregler-" + SeriesSignature + ".110";
             }
         }

         public override string Blatt800
         {
             get
             {
                 List<string> args = new List<string>();

                 if (string.IsNullOrEmpty(Cladding))
                 { 
                     args.Add("TZ-Silenzio");
                 }
                 else
                 {
                     args.Add("TZ-Silenzio-D");
                 }
                 args.Add(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation);
                 args.Add(_Ordercode.GetPart("04").GetOption("01").CurrentPresentation);
                 // For example, cladding set, size 250 and a part 04 option E0 give
                 // TZ-Silenzio-D/250/E0; a null entry joins as an empty segment.
                 return string.Join(SEPERATOR, args);
             }
         }
    }
}
