using System;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Contains all available Conditional Formatting Item Modifiers.
    /// </summary>
    public class ConditionalFormatterModifiers : DomItem
    {
        public ConditionalFormatterModifiers(DomItem item) : base(item.Parent, item.Handle)
        {
        }


        /// <summary>
        /// Gets or sets the modifier color as a string.
        /// The format of the <c>string</c> is "<c>8 ARGB bytes</c>" converted with an <c>Int64.ToString()</c>
        /// </summary>
        /// <value>The Color Value as a string</value>
        public string Color
        {
            get
            {
                // An item that does not support a color yields an empty string instead of an
                // exception.
                try
                {
                    return GetProperty("Color");
                }
                catch (LL_UnknownProperty_Exception)
                {
                    return string.Empty;
                }

            }
            set
            {
                try
                {
                    // Writing to an item without a color property is silently ignored.
                    SetProperty("Color", value);
                }
                catch (LL_UnknownProperty_Exception)
                { }
            }
        }

        /// <summary>
        /// Gets the Font parameters.
        /// </summary>
        /// <value>The Conditional Formatting Modifier Font parameters.</value>
        public PropertyFontExt Font
        {
            get
            {
                // Returns null when the item has no font, so callers must check before use.
                try
                {
                    return new PropertyFontExt(GetObject("Font", true));
                }
                catch (LL_UnknownProperty_Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Gets the frame settings.
        /// </summary>
        /// <value>The Conditional Formatting Modifier frame settings.</value>
        public PropertyFrameExt Frame
        {
            get
            {
                // Returns null when the item has no frame, so callers must check before use.
                try
                {
                    return new PropertyFrameExt(GetObject("Frame", true));

                }
                catch (LL_UnknownProperty_Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Gets the specialized output formatter intstance based on the selection on this condition.
        /// </summary>
        /// <value>The conditional output formatter.</value>
        public PropertyOutputFormatterBase OutputFormatter
        {
            get
            {
                try
                {
                    // The base wrapper is handed to SafeFormatterCast to obtain the formatter type
                    // matching the selection; null is returned when the item has no formatter.
                    return Helper.SafeFormatterCast(new PropertyOutputFormatterBase(GetObject("OutputFormatter", true)));
                }
                catch (LL_UnknownProperty_Exception)
                {
                    return null;
                }
            }
        }
    }
}
