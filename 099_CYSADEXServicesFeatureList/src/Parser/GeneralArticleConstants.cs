/*
 * Defines the compile-time series names that feature parsers compare with IParserInput.Serie; for
 * example, FAMAccessories matches "FAM-2014". Most families pair a short code with a _FULL form
 * built by constant concatenation, so each full string is fixed when callers are compiled.
 * Changing a value therefore means rebuilding the code that uses it. Some _FULL names are built
 * from a literal code instead of a short-code constant, and a few carry an extra postfix or no
 * year postfix at all.
 */
namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Catalogue of series names. Most _FULL names are the short code plus CYSADEX_NAME_POSTFIX, and a
    /// few also append PARSER_RESULT_POSTFIX_SOUTHAFRIKA.
    /// </summary>
    public static class GeneralArticleConstants
    {
        #region Consts

        /// <summary>
        /// This year postfix turns, for example, "PFN" into "PFN-2014". Changing it changes every
        /// _FULL name built from it.
        /// </summary>
        public const string CYSADEX_NAME_POSTFIX = "-2014";
        /// <summary>
        /// Only CYSADEX_NAME_GRILL_TR2_ACCESSORIES uses this postfix, and that name carries no year
        /// postfix.
        /// </summary>
        public const string CYSADEX_ACCESSORIES_POSTFIX = "-ACC";

        public const string PARSER_RESULT_PREFIX_CZECH = "CZ";
        public const string PARSER_RESULT_PREFIX_GERMANY = "DE";
        public const string PARSER_RESULT_PREFIX_X_FANS = "DX";
        public const string PARSER_RESULT_PREFIX_AUSTRIA = "AT";
        /// <summary>
        /// This postfix is appended after the year postfix, so the names that use it end in
        /// "-2014_ZA", as in "WG-F-2014_ZA".
        /// </summary>
        public const string PARSER_RESULT_POSTFIX_SOUTHAFRIKA = "_ZA";

        /// <summary>
        /// Heat-exchanger names concatenate a literal with the postfix and have no short-code
        /// constant: "WT-2014", "EL-2014" and "WL-2014".
        /// </summary>
        public const string CYSADEX_NAME_HEAT_EXCHANGER_WT_FULL = "WT" + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_HEAT_EXCHANGER_EL_FULL = "EL" + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_HEAT_EXCHANGER_WL_FULL = "WL" + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// These reference short codes declared further down. C# allows this for constants as long
        /// as no cycle forms, so this one still evaluates to "PFN-2014".
        /// </summary>
        public const string CYSADEX_NAME_POCKET_FILTER_PFN_FULL = CYSADEX_NAME_POCKET_FILTER_PFN + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_POCKET_FILTER_PFC_FULL = CYSADEX_NAME_POCKET_FILTER_PFC + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_POCKET_FILTER_PFS_FULL = CYSADEX_NAME_POCKET_FILTER_PFS + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_POCKET_FILTER_PFG_FULL = CYSADEX_NAME_POCKET_FILTER_PFG + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_POCKET_FILTER_ZLW_FULL = CYSADEX_NAME_POCKET_FILTER_ZLW + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// These evaluate to "FMR-2014", "FMP-2014" and "TFEA-2014".
        /// </summary>
        public const string CYSADEX_NAME_FILTER_FMR_FULL = CYSADEX_NAME_FILTER_FMR + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_FILTER_FMP_FULL = CYSADEX_NAME_FILTER_FMP + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_FILTER_TFEA_FULL = CYSADEX_NAME_FILTER_TFEA + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// These yield values such as "MFCA-2014" and "MFPCR-2014". MFC and MFCA, like MFP and
        /// MFPCR, are distinct strings, so exact comparisons keep them apart.
        /// </summary>
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFI_FULL = CYSADEX_NAME_MINI_PLEAT_FILTER_MFI + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFC_FULL = CYSADEX_NAME_MINI_PLEAT_FILTER_MFC + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFCA_FULL = CYSADEX_NAME_MINI_PLEAT_FILTER_MFCA + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_ACFI_FULL = CYSADEX_NAME_MINI_PLEAT_FILTER_ACFI + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFPCR_FULL = CYSADEX_NAME_MINI_PLEAT_FILTER_MFPCR + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFP_FULL = CYSADEX_NAME_MINI_PLEAT_FILTER_MFP + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_POCKET_FILTER_PFN = "PFN";
        public const string CYSADEX_NAME_POCKET_FILTER_PFC = "PFC";
        public const string CYSADEX_NAME_POCKET_FILTER_PFS = "PFS";
        public const string CYSADEX_NAME_POCKET_FILTER_PFG = "PFG";
        public const string CYSADEX_NAME_POCKET_FILTER_ZLW = "ZLW";

        public const string CYSADEX_NAME_FILTER_FMR = "FMR";
        public const string CYSADEX_NAME_FILTER_FMP = "FMP";
        public const string CYSADEX_NAME_FILTER_TFEA = "TFEA";

        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFI = "MFI";
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFC = "MFC";
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFCA = "MFCA";
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_ACFI = "ACFI";
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFPCR = "MFPCR";
        public const string CYSADEX_NAME_MINI_PLEAT_FILTER_MFP = "MFP";

        //weather and sand trap louvres:
        public const string CYSADEX_NAME_WEATHER_LEOUVRE_WG_JZ_FULL = "WG-JZ" + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// Weather louvres follow the short-plus-postfix pattern, so this one gives "AWL2-2014".
        /// </summary>
        public const string CYSADEX_NAME_WEATHER_LOUVRE_AWL2 = "AWL2";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_AWL2_FULL = CYSADEX_NAME_WEATHER_LOUVRE_AWL2 + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// Its _FULL form adds the PARSER_RESULT_POSTFIX_SOUTHAFRIKA suffix, giving "WG-F-2014_ZA";
        /// no constant holds the plain "WG-F-2014".
        /// </summary>
        public const string CYSADEX_NAME_WEATHER_LOUVRE_WG_F = "WG-F";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_WG_F_FULL = CYSADEX_NAME_WEATHER_LOUVRE_WG_F + CYSADEX_NAME_POSTFIX + PARSER_RESULT_POSTFIX_SOUTHAFRIKA;

        public const string CYSADEX_NAME_WEATHER_LOUVRE_AWG2 = "AWG2";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_AWG2_FULL = CYSADEX_NAME_WEATHER_LOUVRE_AWG2 + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// This gives "RIA-2014", a different string from the RIA-SA full name "RIA-SA-2014" below.
        /// </summary>
        public const string CYSADEX_NAME_WEATHER_LOUVRE_RIA = "RIA";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_RIA_FULL = CYSADEX_NAME_WEATHER_LOUVRE_RIA + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_WEATHER_LOUVRE_RIA_SA = "RIA-SA";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_RIA_SA_FULL = CYSADEX_NAME_WEATHER_LOUVRE_RIA_SA + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// The hyphen is part of the short code, so the full name is "TSK-4-2014".
        /// </summary>
        public const string CYSADEX_NAME_WEATHER_LOUVRE_TSK_4 = "TSK-4";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_TSK_4_FULL = CYSADEX_NAME_WEATHER_LOUVRE_TSK_4 + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_WEATHER_LOUVRE_VSR = "VSR";
        public const string CYSADEX_NAME_WEATHER_LOUVRE_VSR_FULL = CYSADEX_NAME_WEATHER_LOUVRE_VSR + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// This gives "AWSL-2014".
        /// </summary>
        public const string CYSADEX_NAME_SAND_TRAP_LOUVRE_AWSL = "AWSL";
        public const string CYSADEX_NAME_SAND_TRAP_LOUVRE_AWSL_FULL = CYSADEX_NAME_SAND_TRAP_LOUVRE_AWSL + CYSADEX_NAME_POSTFIX;

        //air-diffusers aka air-terminal-unit
        public const string CYSADEX_NAME_AIR_DIFFUSERS_KS_FULL = CYSADEX_NAME_AIR_DIFFUSERS_KS + CYSADEX_NAME_POSTFIX;
        /// <summary>
        /// KS is declared after the _FULL name that uses it, which constants permit; the full value
        /// is "KS-2014".
        /// </summary>
        public const string CYSADEX_NAME_AIR_DIFFUSERS_KS = "KS";
        /// <summary>
        /// Built from a literal code, like the heat exchangers, giving "CHS-2014".
        /// </summary>
        public const string CYSADEX_NAME_AIR_DIFFUSER_CHS_FULL = "CHS" + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_AIR_DIFFUSER_AR = "AR";
        public const string CYSADEX_NAME_AIR_DIFFUSER_AR_FULL = CYSADEX_NAME_AIR_DIFFUSER_AR + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_AIR_DIFFUSERS_EF = "EF";
        /// <summary>
        /// EF and EH full names both carry the PARSER_RESULT_POSTFIX_SOUTHAFRIKA suffix:
        /// "EF-2014_ZA" and "EH-2014_ZA".
        /// </summary>
        public const string CYSADEX_NAME_AIR_DIFFUSERS_EF_FULL = CYSADEX_NAME_AIR_DIFFUSERS_EF + CYSADEX_NAME_POSTFIX + PARSER_RESULT_POSTFIX_SOUTHAFRIKA;

        public const string CYSADEX_NAME_AIR_DIFFUSERS_EH = "EH";
        public const string CYSADEX_NAME_AIR_DIFFUSERS_EH_FULL = CYSADEX_NAME_AIR_DIFFUSERS_EH + CYSADEX_NAME_POSTFIX + PARSER_RESULT_POSTFIX_SOUTHAFRIKA;

        public const string CYSADEX_NAME_AIR_DIFFUSER_AE = "AE";
        public const string CYSADEX_NAME_AIR_DIFFUSER_AE_FULL = CYSADEX_NAME_AIR_DIFFUSER_AE + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_AIR_DIFFUSER_PE = "PE";
        public const string CYSADEX_NAME_AIR_DIFFUSER_PE_FULL = CYSADEX_NAME_AIR_DIFFUSER_PE + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_AIR_DIFFUSERS_PPD = "PPD";
        public const string CYSADEX_NAME_AIR_DIFFUSERS_PPD_FULL = CYSADEX_NAME_AIR_DIFFUSERS_PPD + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_AIR_DIFFUSERS_ASS = "ASS";
        public const string CYSADEX_NAME_AIR_DIFFUSERS_ASS_FULL = CYSADEX_NAME_AIR_DIFFUSERS_ASS + CYSADEX_NAME_POSTFIX;

        //Constant volume diffusers
        public const string CYSADEX_NAME_CONSTANT_VOLUME_DIFFUSERS_DCV = "DCV";
        /// <summary>
        /// This gives "DCV-2014", and RCV below follows the same pattern with "RCV-2014".
        /// </summary>
        public const string CYSADEX_NAME_CONSTANT_VOLUME_DIFFUSERS_DCV_FULL = CYSADEX_NAME_CONSTANT_VOLUME_DIFFUSERS_DCV + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_CONSTANT_VOLUME_DIFFUSERS_RCV = "RCV";
        public const string CYSADEX_NAME_CONSTANT_VOLUME_DIFFUSERS_RCV_FULL = CYSADEX_NAME_CONSTANT_VOLUME_DIFFUSERS_RCV + CYSADEX_NAME_POSTFIX;

        //Multifunctional wall diffusers
        public const string CYSADEX_NAME_MULTIFUNCTIONAL_WALL_DIFFUSERS_CHM = "CHM";
        public const string CYSADEX_NAME_MULTIFUNCTIONAL_WALL_DIFFUSERS_CHM_FULL = CYSADEX_NAME_MULTIFUNCTIONAL_WALL_DIFFUSERS_CHM + CYSADEX_NAME_POSTFIX;
        /// <summary>
        /// The short code itself contains hyphens, so the full name is "RM-O-M-2014".
        /// </summary>
        public const string CYSADEX_NAME_SMOKE_DETECTOR_RMOM = "RM-O-M";
        public const string CYSADEX_NAME_SMOKE_DETECTOR_RMOM_FULL = CYSADEX_NAME_SMOKE_DETECTOR_RMOM + CYSADEX_NAME_POSTFIX;
        public const string CYSADEX_NAME_SMOKE_PROTECTION_JZ_RS = "JZ-RS";
        /// <summary>
        /// This name has a different prefix from its neighbours but follows the same pattern,
        /// giving "JZ-RS-2014".
        /// </summary>
        public const string EEPF_NAME_SMOKE_PROTECTION_JZ_RS_FULL = CYSADEX_NAME_SMOKE_PROTECTION_JZ_RS + CYSADEX_NAME_POSTFIX;
        /// <summary>
        /// Only the -S variant has a _FULL form; this base code stays "SCHOOLAIR".
        /// </summary>
        public const string CYSADEX_NAME_SCHOOL_AIR = "SCHOOLAIR";
        public const string CYSADEX_NAME_SCHOOL_AIR_S = "SCHOOLAIR-S";
        /// <summary>
        /// This gives "SCHOOLAIR-S-2014".
        /// </summary>
        public const string CYSADEX_NAME_SCHOOL_AIR_S_FULL = CYSADEX_NAME_SCHOOL_AIR_S + CYSADEX_NAME_POSTFIX;

        //VAV diffusers
        public const string CYSADEX_NAME_VAV_DIFFUSERS_RVV = "RVV";
        /// <summary>
        /// VAV names follow the pattern, giving "RVV-2014", "DVV-2014", "XPV-2014" and "XSV-2014".
        /// </summary>
        public const string CYSADEX_NAME_VAV_DIFFUSERS_RVV_FULL = CYSADEX_NAME_VAV_DIFFUSERS_RVV + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_VAV_DIFFUSERS_DVV = "DVV";
        public const string CYSADEX_NAME_VAV_DIFFUSERS_DVV_FULL = CYSADEX_NAME_VAV_DIFFUSERS_DVV + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_VAV_DIFFUSERS_XPV = "XPV";
        public const string CYSADEX_NAME_VAV_DIFFUSERS_XPV_FULL = CYSADEX_NAME_VAV_DIFFUSERS_XPV + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_VAV_DIFFUSERS_XSV = "XSV";
        public const string CYSADEX_NAME_VAV_DIFFUSERS_XSV_FULL = CYSADEX_NAME_VAV_DIFFUSERS_XSV + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// This gives "TDF-V-2014".
        /// </summary>
        public const string CYSADEX_NAME_VAV_DIFFUSERS_TDF_V = "TDF-V";
        public const string CYSADEX_NAME_VAV_DIFFUSERS_TDF_V_FULL = CYSADEX_NAME_VAV_DIFFUSERS_TDF_V + CYSADEX_NAME_POSTFIX;

        //fire-dampers
        public const string CYSADEX_NAME_FIRE_DAMPERS_FRL = "FRL";
        /// <summary>
        /// Fire-damper names follow the pattern, for example "FRL-2014" and "FRK-2014".
        /// </summary>
        public const string CYSADEX_NAME_FIRE_DAMPERS_FRL_FULL = CYSADEX_NAME_FIRE_DAMPERS_FRL + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_FIRE_DAMPERS_FRK = "FRK";
        public const string CYSADEX_NAME_FIRE_DAMPERS_FRK_FULL = CYSADEX_NAME_FIRE_DAMPERS_FRK + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_FIRE_DAMPER_FSD = "FSD";
        public const string CYSADEX_NAME_FIRE_DAMPER_FSD_FULL = CYSADEX_NAME_FIRE_DAMPER_FSD + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_FIRE_DAMPER_FDF = "FDF";
        public const string CYSADEX_NAME_FIRE_DAMPER_FDF_FULL = CYSADEX_NAME_FIRE_DAMPER_FDF + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// This gives "EK-JS-2014". Exact comparison keeps it apart from "JS-2014" below.
        /// </summary>
        public const string CYSADEX_NAME_FIRE_DAMPER_EKJS = "EK-JS";
        public const string CYSADEX_NAME_FIRE_DAMPER_EKJS_FULL = CYSADEX_NAME_FIRE_DAMPER_EKJS + CYSADEX_NAME_POSTFIX;

        //multi-leaf dampers
        public const string CYSADEX_NAME_MULTILEAF_DAMPERS_JS = "JS";
        /// <summary>
        /// This gives "JS-2014", and JN follows with "JN-2014".
        /// </summary>
        public const string CYSADEX_NAME_MULTILEAF_DAMPERS_JS_FULL = CYSADEX_NAME_MULTILEAF_DAMPERS_JS + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_MULTILEAF_DAMPERS_JN = "JN";
        public const string CYSADEX_NAME_MULTILEAF_DAMPERS_JN_FULL = CYSADEX_NAME_MULTILEAF_DAMPERS_JN + CYSADEX_NAME_POSTFIX;

        //circular dampers
        public const string CYSADEX_NAME_CIRCULAR_DAMPERS_BD = "BD";
        /// <summary>
        /// This gives "BD-2014".
        /// </summary>
        public const string CYSADEX_NAME_CIRCULAR_DAMPERS_BD_FULL = CYSADEX_NAME_CIRCULAR_DAMPERS_BD + CYSADEX_NAME_POSTFIX;

        //pressure-relief dampers
        public const string CYSADEX_NAME_PRESSURE_RELIEF_DAMPERS_AUL = "AUL";
        /// <summary>
        /// This gives "AUL-2014".
        /// </summary>
        public const string CYSADEX_NAME_PRESSURE_RELIEF_DAMPERS_AUL_FULL = CYSADEX_NAME_PRESSURE_RELIEF_DAMPERS_AUL + CYSADEX_NAME_POSTFIX;

        //attenuator-silencer
        public const string CYSADEX_NAME_ATTENUATORS_XSA = "XSA";
        /// <summary>
        /// The full name carries the PARSER_RESULT_POSTFIX_SOUTHAFRIKA suffix after the year:
        /// "XSA-2014_ZA".
        /// </summary>
        public const string CYSADEX_NAME_ATTENUATORS_XSA_FULL = CYSADEX_NAME_ATTENUATORS_XSA + CYSADEX_NAME_POSTFIX + PARSER_RESULT_POSTFIX_SOUTHAFRIKA;

        //air-purifiers
        public const string CYSADEX_NAME_AIR_PURIFIERS_APU = "APU";
        /// <summary>
        /// This gives "APU-2014".
        /// </summary>
        public const string CYSADEX_NAME_AIR_PURIFIERS_APU_FULL = CYSADEX_NAME_AIR_PURIFIERS_APU + CYSADEX_NAME_POSTFIX;

        // Door & Hatches 
        public const string CYSADEX_NAME_DOORS_ST = "ST";
        /// <summary>
        /// Door names follow the pattern: "ST-2014", "STF-2014" and "XT-2014".
        /// </summary>
        public const string CYSADEX_NAME_DOORS_ST_FULL = CYSADEX_NAME_DOORS_ST + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_DOORS_STF = "STF";
        public const string CYSADEX_NAME_DOORS_STF_FULL = CYSADEX_NAME_DOORS_STF + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_DOORS_XT = "XT";
        public const string CYSADEX_NAME_DOORS_XT_FULL = CYSADEX_NAME_DOORS_XT + CYSADEX_NAME_POSTFIX;

        //Grills
        public const string CYSADEX_NAME_GRILL_CG_FULL = CYSADEX_NAME_GRILL_CG + CYSADEX_NAME_POSTFIX;
        /// <summary>
        /// This is declared after its _FULL form above, which still evaluates to "CG-2014".
        /// </summary>
        public const string CYSADEX_NAME_GRILL_CG = "CG";

        public const string CYSADEX_NAME_GRILL_TR = "TR";
        /// <summary>
        /// This gives "TR-2014".
        /// </summary>
        public const string CYSADEX_NAME_GRILL_TR_FULL = CYSADEX_NAME_GRILL_TR + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_GRILL_TR2 = "TR2";
        public const string CYSADEX_NAME_GRILL_TR2_FULL = CYSADEX_NAME_GRILL_TR2 + CYSADEX_NAME_POSTFIX;
        /// <summary>
        /// This joins TR2 with the accessory postfix to give "TR2-ACC", with no year part.
        /// </summary>
        public const string CYSADEX_NAME_GRILL_TR2_ACCESSORIES = CYSADEX_NAME_GRILL_TR2 + CYSADEX_ACCESSORIES_POSTFIX;

        /// <summary>
        /// This gives "TR2X-2014", distinct from the TR2 full name "TR2-2014".
        /// </summary>
        public const string CYSADEX_NAME_GRILL_TR2X = "TR2X";
        public const string CYSADEX_NAME_GRILL_TR2X_FULL = CYSADEX_NAME_GRILL_TR2X + CYSADEX_NAME_POSTFIX;

        /// <summary>
        /// This gives "TR2MOVE-2014".
        /// </summary>
        public const string CYSADEX_NAME_GRILL_TR2MOVE = "TR2MOVE";
        public const string CYSADEX_NAME_GRILL_TR2MOVE_FULL = CYSADEX_NAME_GRILL_TR2MOVE + CYSADEX_NAME_POSTFIX;

        //Valve
        public const string CYSADEX_NAME_VALVE_NAK = "NAK";
        /// <summary>
        /// Valve names follow the pattern: "NAK-2014" and "ARK-2014".
        /// </summary>
        public const string CYSADEX_NAME_VALVE_NAK_FULL = CYSADEX_NAME_VALVE_NAK + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_VALVE_ARK = "ARK";
        public const string CYSADEX_NAME_VALVE_ARK_FULL = CYSADEX_NAME_VALVE_ARK + CYSADEX_NAME_POSTFIX;

        //Field Modules
        public const string CYSADEX_NAME_FIELD_MODULES_SWI = "SWI";
        /// <summary>
        /// This gives "SWI-2014".
        /// </summary>
        public const string CYSADEX_NAME_FIELD_MODULES_SWI_FULL = CYSADEX_NAME_FIELD_MODULES_SWI + CYSADEX_NAME_POSTFIX;

        public const string CYSADEX_NAME_FIELD_MODULES_FAM = "FAM";
        /// <summary>
        /// This evaluates to "FAM-2014", the value FAMAccessories puts in its Series list and uses
        /// as the key in its mapping dictionary.
        /// </summary>
        public const string CYSADEX_NAME_FIELD_MODULES_FAM_FULL = CYSADEX_NAME_FIELD_MODULES_FAM + CYSADEX_NAME_POSTFIX;

        //Spigot
        public const string CYSADEX_NAME_SPIGOTS_ELST = "ELST";
        /// <summary>
        /// This gives "ELST-2014".
        /// </summary>
        public const string CYSADEX_NAME_SPIGOTS_ELST_FULL = CYSADEX_NAME_SPIGOTS_ELST + CYSADEX_NAME_POSTFIX;

        #endregion
    }
}
