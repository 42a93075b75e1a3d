/*
 * Holds a fixed table of named integer identifiers, grouped by name prefix rather than sorted by
 * value, for code in the same assembly to compare against instead of repeating raw numbers. All
 * fields are set once by the type's static initialization and never change afterwards.
 */
using CYSADEX.Business;
using CYSADEX.Core.CrossPlatform;

namespace CYSADEX.Business.Product.Accessories.Repositories
{
    /// <summary>
    /// The fields are static readonly rather than const, so they are not compile-time constants and
    /// cannot be used as switch case labels or attribute arguments.
    /// </summary>
    internal class KnownSeries
    {
        /// <summary>
        /// Every value in this table is distinct, so each number maps back to exactly one name.
        /// </summary>
        internal static readonly int CHM_2014 = 1770;
        internal static readonly int DLQL_2014 = 950;
        internal static readonly int FK_EU_2014 = 1153;
        internal static readonly int FK_EU_Transfer_2014 = 1185;
        internal static readonly int FKR_EU_2014 = 1155;
        internal static readonly int FKRS_EU_2014 = 1156;
        internal static readonly int FKS_EU_2014 = 1154;
        internal static readonly int FKS_EU_Transfer_2014 = 1196;
        /// <summary>
        /// Neighbouring names do not imply neighbouring values: FK2_EU_2014 and FKA2_EU_2014 are
        /// 1387 and 1388, but FK2_EU_Transfer_2014 is 1640.
        /// </summary>
        internal static readonly int FK2_EU_2014 = 1387;
        internal static readonly int FKA2_EU_2014 = 1388;
        internal static readonly int FK2_EU_Transfer_2014 = 1640;
        internal static readonly int KU_K30_2014 = 1602;
        internal static readonly int FKRS_EU_AirTran_2014 = 1612;
        internal static readonly int EK_EU_2014 = 1177;
        internal static readonly int EK_JZ_2014 = 1127;
        internal static readonly int EK2_EU_2014 = 1606;
        internal static readonly int EK_JS_2014 = 1681;
        /// <summary>
        /// Names with the _Lab suffix have values separate from their _Vari counterparts further
        /// down. For example, TVR_Lab_2014 is 1473 while TVR_Vari_2014 is 1253, so matching on the
        /// prefix alone gives the wrong value.
        /// </summary>
        internal static readonly int TVR_Lab_2014 = 1473;
        internal static readonly int TVLK_Lab_2014 = 1487;
        internal static readonly int TVRK_Lab_2014 = 1488;
        internal static readonly int TVJ_Lab_2014 = 1499;
        internal static readonly int TVT_Lab_2014 = 1500;
        internal static readonly int TVA_Lab_2014 = 1501;
        internal static readonly int TVZ_Lab_2014 = 1502;
        internal static readonly int TA_Silenzio_Lab_2014 = 1503;
        internal static readonly int TZ_Silenzio_Lab_2014 = 1505;
        internal static readonly int VMLK_Lab_2014 = 1506;
        internal static readonly int TVR_Vari_2014 = 1253;
        internal static readonly int TVJ_Vari_2014 = 1255;
        internal static readonly int TVT_Vari_2014 = 1327;
        /// <summary>
        /// TA_Silenzio_2014 (1287) and TA_Silenzio_Lab_2014 (1503) differ in the same way as the
        /// other _Lab and _Vari pairs.
        /// </summary>
        internal static readonly int TA_Silenzio_2014 = 1287;
        internal static readonly int TZ_Silenzio_2014 = 1329;
        internal static readonly int TVZ_Vari_2014 = 1328;
        internal static readonly int TVA_Vari_2014 = 1321;
        internal static readonly int TVRK_Vari_2014 = 1326;
        internal static readonly int TVE_Q_Vari_2014 = 1750;
        internal static readonly int EN_2014 = 1284;
        internal static readonly int EN_Ex_2014 = 1325;
        internal static readonly int TVM_Vari_2014 = 1366;
        internal static readonly int LVC_Vari_2014 = 1254;
        internal static readonly int RN_2014 = 1257;
        internal static readonly int RN_Ex_2014 = 1286;
        internal static readonly int TVR_Ex_Vari_2014 = 1324;
        internal static readonly int VFC_Vari_2014 = 1330;
        internal static readonly int TVE_Vari_2014 = 1365;
        internal static readonly int TVLK_Vari_2014 = 1322;
        /// <summary>
        /// This group of entries is not contiguous either: TFC_NE_2014 is 1918 while TFC_2014 is
        /// 1228.
        /// </summary>
        internal static readonly int TFM_2014 = 1189;
        internal static readonly int TFC_2014 = 1228;
        internal static readonly int TFC_NE_2014 = 1918;
        internal static readonly int TFW_2014 = 1229;
        internal static readonly int TFP_2014 = 1230;
        internal static readonly int TFEA_2014 = 1817;
        internal static readonly int KSFSSP_2014 = 1217;
        internal static readonly int KSFS_2014 = 1218;
        internal static readonly int KSF_2014 = 1219;
        internal static readonly int SDW_2014 = 1421;
        internal static readonly int SCHOOLAIR_S_2014 = 1737;
        internal static readonly int TSD_2014 = 1610;
        internal static readonly int DR30_2014 = 1554;
        internal static readonly int DGx_2014 = 1655;
        /// <summary>
        /// Any new entry that reused one of the existing values would break the one-to-one mapping
        /// between names and numbers.
        /// </summary>
        internal static readonly int X_VALVE_2014 = 1677;
    }
}
