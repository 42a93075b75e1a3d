/*
 * Adds accessory rules on top of the filter inherited from ListFilterSimpleSilencers: an accessory
 * passes only if the base filter allows it and its order code matches an allowed series,
 * insulation thickness key and length key. SetDefaults fills the three inherited key lists, and
 * DenyAccessory checks the order code against the AllowedSeries, AllowedInsulationThicknessKeys
 * and AllowedLengthKeys properties.
 */
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public class ListFilterComplexSilencers : ListFilterSimpleSilencers
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ListProductSelectorLabControl).FullName);

        public ListFilterComplexSilencers(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData)
            : base(ordercode, accessoryGroup, filterData)
        {
        }

        public override bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            Log.Debug("        DenyAccessory Entry");

            // The base filter runs first, and a denial there is final; the checks below can only
            // add further reasons to deny.
            if (base.DenyAccessory(groupId, parentBusiness, accessoryOrdercode, definition))
                return true;

            // A null order code skips every check here, so the accessory is allowed.
            if (accessoryOrdercode != null)
            {
                if (!AllowedSeries.Contains(accessoryOrdercode.Serie))
                {
                    Log.Debug("        DenyAccessory denied due to not allowed series");
                    return true;
                }

                // For the CA-2014_CZ series the thickness comes from option 02/04 and is compared
                // as an integer, so a key of "50" matches the allowed "050". A key that is not
                // numeric makes int.Parse throw.
                if (accessoryOrdercode.Serie.Equals("CA-2014_CZ"))
                {
                    string insulationThickness = accessoryOrdercode.GetOptionByReference("02", "04").CurrentSignature.SignaturKey;

                    var insu = new List<int>();
                    Log.Debug(string.Format("        DenyAccessory: allowedThicknessListAsInt '{0}' ", AllowedInsulationThicknessKeys.Count));
                    foreach (string item in AllowedInsulationThicknessKeys)
                    {
                        insu.Add(int.Parse(item));
                    }

                    if (!insu.Contains(int.Parse(insulationThickness)))
                        return true;
                }
                else
                {
                    // Other series compare the option 01/01 key as an exact string, so "50" would
                    // not match "050". The CAK-2014 series skips the thickness check entirely.
                    if (!accessoryOrdercode.Serie.Equals("CAK-2014") && !AllowedInsulationThicknessKeys.Contains(accessoryOrdercode.GetOptionByReference("01", "01").CurrentSignature.SignaturKey))
                        return true;
                }

                // Every series that gets this far must also have a length key from option 02/03
                // that is in the allowed length list, compared as an exact string.
                if(!AllowedLengthKeys.Contains(accessoryOrdercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey))
                    return true;
            }
            return false;
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            // The defaults allow one series, thickness "050" and length "1000". The read-only
            // wrappers stop callers from changing the lists through the collection.
            _allowedSeries = new ReadOnlyCollection<string>(new List<string> { "CA-2014_CZ" });
            _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(new List<string> { "050" });
            _allowedLengthKeys = new ReadOnlyCollection<string>(new List<string> { "1000" });
        }
    }
}
