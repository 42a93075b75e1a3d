namespace CYSADEX.Business.Product
{
    /// <summary>
    /// Which selector view the user works in, and the one before it, shared by the selectors and
    /// the pages that switch between them.
    /// </summary>
    public static class UIControl
    {
        public static SelectorTypes CurrentSelectorType { get; set; }

        public static SelectorTypes PreviousSelectorType { get; set; }

        /// <summary>
        /// True while a saved selection is being restored.
        /// </summary>
        public static bool IsRecovering { get; set; }
    }
}
