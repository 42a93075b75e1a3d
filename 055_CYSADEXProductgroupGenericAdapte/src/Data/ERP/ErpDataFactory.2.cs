/*
 * Chooses the IErpData implementation for a product by its exact order-code series string. Null
 * data or a null Business gives a plain ErpDataBase, which reports not exportable and returns
 * empty names. Listed series go to one of four specialised classes, and any other series also gets
 * ErpDataBase. Only ErpDataControlSystem receives the whole GenericProductData; the others receive
 * just the Business product.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    using CYSADEX.Core.Model.Positions;

    /// <summary>
    /// Create ERP Data from current data
    /// </summary>
    internal static class ErpDataFactory
    {
        /// <summary>
        /// Gets the erp data.
        /// </summary>
        /// <param name="data">The data.</param>
        /// <returns></returns>
        internal static IErpData GetErpData(GenericProductData data)
        {
            if (data == null || data.Business == null)
            {
                return new ErpDataBase();
            }

            // A C# string switch compares exactly and case-sensitively, so "ca-2014" or a series
            // with extra text falls through to default.
            switch (data.Business.Ordercode.Serie)
            {
                case "CA-2014":
                case "CA-2014_CZ":
                case "CAH-2014":
                case "CAK-2014":
                case "CB-2014":
                case "CF-2014":
                case "CS-2014":
                case "CK-2014_CZ":
                case "MSA-2014":
                case "XSA-2014":
                case "MKA-2014":
                case "XKA-2014":
                case "RKA-2014":
                case "MS-2014":
                case "XS-2014":
                    // Silencer series, including the two "_CZ" variants, share ErpDataSilencer.
                    return new ErpDataSilencer(data.Business);
                case "TS-2014":
                case "TX-2014":
                    // TS and TX get their own class with a blank technical line.
                    return new ErpDataSilencerTxTs(data.Business);
                case "TVR-Vari-2014":
                case "LVC-Vari-2014":
                case "TVJ-Vari-2014":
                case "VFL-2014":
                case "RN-2014":
                case "AK-2014":
                case "AKK-2014":
                case "AK-Ex-2014":
                case "EN-2014":
                case "RN-Ex-2014":
                case "TA-Silenzio-2014":
                case "TVA-Vari-2014":
                case "TVLK-Vari-2014":
                case "TVR-Ex-Vari-2014":
                case "EN-Ex-2014":
                case "TVRK-Vari-2014":
                case "TVT-Vari-2014":
                case "TVZ-Vari-2014":
                case "TZ-Silenzio-2014":
                case "VFC-Vari-2014":
                case "VFR-Vari-2014":
                case "VME-Vari-2014":
                case "VMLK-Vari-2014":
                case "VMRK-Vari-2014":
                case "VMR-Vari-2014":
                case "TVE-Vari-2014":
                case "TVM-Vari-2014":
                    // Single-unit series, including the "-Ex" and "-Silenzio" variants, use
                    // ErpDataControlUnit.
                    return new ErpDataControlUnit(data.Business);

                case "TA-Silenzio-Lab-2014":
                case "TVA-Lab-2014":
                case "TVJ-Lab-2014":
                case "TVLK-Lab-2014":
                case "TVRK-Lab-2014":
                case "TVR-Lab-2014":
                case "TVT-Lab-2014":
                case "TVZ-Lab-2014":
                case "TZ-Silenzio-Lab-2014":
                case "VME-Lab-2014":
                case "VMLK-Lab-2014":
                case "VMRK-Lab-2014":
                case "VMR-Lab-2014":
                case "FMS-Lab-2014":
                case "TAM-Lab-2014":
                    // The "-Lab" series get ErpDataControlSystem, which needs the full data for
                    // its plug-in lookup, not only the product.
                    return new ErpDataControlSystem(data);

                default:
                    return new ErpDataBase();

            }
        }
    }
}
