using DevExpress.Utils;
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Contains the appearance settings of a visual element.
    /// </summary>
    public class AppearanceObject {
        /// <summary>
        /// The font used to paint the text.
        /// </summary>
        public Font Font;
        /// <summary>
        /// The height of the font.
        /// </summary>
        public int FontHeight;
        /// <summary>
        /// The foreground color.
        /// </summary>
        public Color ForeColor;
        /// <summary>
        /// The background color.
        /// </summary>
        public Color BackColor;
        /// <summary>
        /// The end color of the background gradient.
        /// </summary>
        public Color BackColor2;
        /// <summary>
        /// The border color.
        /// </summary>
        public Color BorderColor;
        /// <summary>
        /// The background gradient's direction.
        /// </summary>
        public LinearGradientMode GradientMode;
        /// <summary>
        /// The horizontal alignment.
        /// </summary>
        public HorzAlignment HAlignment;
        /// <summary>
        /// The text options.
        /// </summary>
        public TextOptions TextOptions;

        /// <summary>
        /// Only some fields arrive as strings: Font, the colors and HAlignment are parsed back with
        /// CodedUIUtils.ConvertFromString, while FontHeight and GradientMode are copied as they
        /// are. A string that cannot be parsed fails here, while the wrapper is being built.
        /// </summary>
        internal AppearanceObject(AppearanceObjectSerializable appearance) {
            Font = CodedUIUtils.ConvertFromString<Font>(appearance.Font);
            FontHeight = appearance.FontHeight;
            ForeColor = CodedUIUtils.ConvertFromString<Color>(appearance.ForeColor);
            BackColor = CodedUIUtils.ConvertFromString<Color>(appearance.BackColor);
            BackColor2 = CodedUIUtils.ConvertFromString<Color>(appearance.BackColor2);
            BorderColor = CodedUIUtils.ConvertFromString<Color>(appearance.BorderColor);
            GradientMode = appearance.GradientMode;
            HAlignment = CodedUIUtils.ConvertFromString<HorzAlignment>(appearance.HAlignment);
            // The nested text settings come from their own serialized object, so a null
            // TextOptions in the payload fails here rather than later.
            this.TextOptions = new TextOptions(appearance.TextOptions);
        }
    }
}
