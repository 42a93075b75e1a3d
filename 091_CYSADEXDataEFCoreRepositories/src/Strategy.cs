namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Calculation modalities of the coil calculation (the condition field CalculModality, the
    /// engine's EC6CalcModalities); Unknown stands for the part all modalities share.
    /// </summary>
    internal enum Strategy
    {
        Unknown = 0,
        WaterKnown = 1,
        WaterUnknown = 2,
        EvaporatorKnown = 3,
        CondenserKnown = 4,
        CP = 5,
        CE = 6
    }
}
