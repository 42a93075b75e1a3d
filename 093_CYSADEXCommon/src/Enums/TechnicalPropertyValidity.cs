namespace CYSADEX.Common.Enums
{
    /// <summary>
    /// There are no explicit numbers, so the order sets the values, with Valid as 0. Add new
    /// members only at the end.
    /// </summary>
    public enum TechnicalPropertyValidity
    {
        Valid, ValueZeroInvalid, ValueTooSmall, ValueTooLarge, ValueSmall, ValueLarge, ExternalValidation, MatrixAsterisk,
        // names the result cells use (add new members above this line, or give them explicit values)
        None = Valid, OutOfRangeMissing = ValueZeroInvalid, OutOfRangeBelow = ValueTooSmall, OutOfRangeAbove = ValueTooLarge,
        InvalidWarn = ValueSmall, InvalidError = ValueLarge, InvalidExternal = ExternalValidation,
        Low = ValueTooSmall, High = ValueTooLarge, Invalid = MatrixAsterisk
    }
}
