/*
 * Selector variants, by how width is treated or whether circular.
 */
namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration
{
    public enum SelectorType
    {
        WithoutWidth,
        FixedWidth,
        FreeWidth,
        Circular,
    }
}
