/*
 * Narrows the simple silencer filter to one series, one insulation thickness key and one length
 * key. SetDefaults lets the base fill its defaults and then replaces the three allowed-key
 * collections. DenyAccessory runs the base checks before its own and returns true to reject an
 * order code whose series or option signature keys fall outside them.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    using Common;
    using Common.Enums;
    using Core;
    using Core.Model.IOC;
    using DataAccess;
    using PhysicalMeasure;
    using Accessories;
    using Objects;
    using System.Collections.Generic;
    using CommonServiceLocator;
    using CYSADEX.Data.LocalIDs;
    using Core.CYSADEXGlobalization;

    public class ListFilterComplexSilencers : ListFilterSimpleSilencers
    {
        public ListFilterComplexSilencers(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData) : base(ordercode, accessoryGroup, filterData)
        {
        }



        #region Methods
        /// <summary>
        /// Denies the accessory.
        /// </summary>
        /// <param name="accessoryOrdercode">The ordercode.</param>
        /// <returns>Can you have the selector, if you can't you get a blank silencer.</returns>
        public override bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            // A rejection from the base filter is final; the checks below only add further reasons
            // to deny.
            if (base.DenyAccessory(groupId, parentBusiness, accessoryOrdercode, definition))
            {
                return true;
            }


            // A null order code skips every check here and is allowed unless the base already
            // denied it.
            if (accessoryOrdercode != null)
            {
                // Test series.
                if (!AllowedSeries.Contains(accessoryOrdercode.Serie))
                    return true;

                // Test serie and insulation
                if (!AllowedSeries.Contains(accessoryOrdercode.Serie))
                    return true;

                // Only this series reads the thickness from option reference 02/04 and compares it
                // as a number; other series use 01/01 with an exact string match.
                if (accessoryOrdercode.Serie.Equals("CA-2014_CZ"))
                {
                    // CZ version has different reference for insulation thicknes options
                    string key = accessoryOrdercode.GetOptionByReference("02", "04").CurrentSignature.SignaturKey;
                    // Keys are compared as integers so leading zeros don't matter: allowed "050"
                    // becomes 50 and matches a signature key of "50" or "050".
                    List<int> convertedkeys = new List<int>();
                    foreach (string value in AllowedInsulationThicknessKeys)
                    {
                        convertedkeys.Add(int.Parse(value));
                    }
                    // A key that is not a plain integer makes int.Parse throw FormatException.
                    if (!convertedkeys.Contains(int.Parse(key)))
                        return true;
                }
                else if (!AllowedInsulationThicknessKeys.Contains(accessoryOrdercode.GetOptionByReference("01", "01").CurrentSignature.SignaturKey))
                    return true;

                // Test option length.
                if (!AllowedLengthKeys.Contains(accessoryOrdercode.GetOptionByReference("02", "03").CurrentSignature.SignaturKey))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Setups the defaults.
        /// </summary>
        public override void SetDefaults()
        {
            // Base defaults run first, so the three assignments below have the last word for these
            // collections.
            base.SetDefaults();

            // Each list holds one key: series CA-2014_CZ, thickness 050 (50 as a number) and
            // length 1000.
            _allowedSeries = new ReadOnlyCollection<string>(new List<string> { "CA-2014_CZ" });
            _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(new List<string> { "050" });
            _allowedLengthKeys = new ReadOnlyCollection<string>(new List<string> { "1000" });
        }
        #endregion
    }
}
