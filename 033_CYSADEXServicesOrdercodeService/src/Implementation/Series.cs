namespace CYSADEX.Services.OrdercodeService.Implementation
{
    /// <summary>
    /// Ids of the series whose accessories and filters the generic product data treats apart;
    /// each name ends in its series id.
    /// </summary>
    public enum Series
    {
        MFP_A_SERIES_NOT_FILTERED_1189 = 1189,
        DALVITOR_PASSWIND_600_H_ACCESSORIES_1217 = 1217,
        DALVITOR_PASSWIND_600_M_ACCESSORIES_FOR_A_1218 = 1218,
        DALVITOR_PASSWIND_600_M_ACCESSORIES_FOR_F_1219 = 1219,
        DALVITOR_MFP1_A_SERIES_1228 = 1228,
        DALVITOR_MFP1_A_SERIES_1229 = 1229,
        DALVITOR_MFP1_A_SERIES_1230 = 1230,
        MFP_A_SERIES_FKP1_1239 = 1239,
        MFP_A_SERIES_FKP1_1240 = 1240,
        DALVITOR_M_SERIES_ACCESSORIES_1421 = 1421,
        DALVITOR_MFP1_A_SERIES_SPLIT_INSPECTION_DOOR_1817 = 1817
    }
}
