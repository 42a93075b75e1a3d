/*
 * Word fill kinds; Solid is 1, so gradients are 2 and 3, and default zero names none.
 */
namespace evrilix.ListLabel.Export.Word.Properties
{
    public enum FillTypeValues
    {
        Solid = 1,
        GradientHorizontal,
        GradientVertical
    }
}
