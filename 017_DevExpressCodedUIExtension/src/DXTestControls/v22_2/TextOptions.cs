using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Contains the text settings of a visual element.
    /// </summary>
    public class TextOptions {
        /// <summary>
        /// The horizontal alignment of the text.
        /// </summary>
        public HorzAlignment HAlignment;
        /// <summary>
        /// The hotkey prefix processing mode.
        /// </summary>
        public HKeyPrefix HotkeyPrefix;
        /// <summary>
        /// The text trimming mode.
        /// </summary>
        public Trimming Trimming;
        /// <summary>
        /// The vertical alignment of the text.
        /// </summary>
        public VertAlignment VAlignment;
        /// <summary>
        /// The text wrapping mode.
        /// </summary>
        public WordWrap WordWrap;

        /// <summary>
        /// Initializes a new instance of the <see cref="TextOptions"/> class.
        /// </summary>
        /// <param name="textOptions">The serialized text options.</param>
        public TextOptions(TextOptionsSerializable textOptions) {
            // Every setting travels as a string and is parsed back into its enum, so the order of
            // these assignments does not matter.
            HAlignment = CodedUIUtils.ConvertFromString<HorzAlignment>(textOptions.HAlignment);
            HotkeyPrefix = CodedUIUtils.ConvertFromString<HKeyPrefix>(textOptions.HotkeyPrefix);
            this.Trimming = CodedUIUtils.ConvertFromString<Trimming>(textOptions.Trimming);
            VAlignment = CodedUIUtils.ConvertFromString<VertAlignment>(textOptions.VAlignment);
            this.WordWrap = CodedUIUtils.ConvertFromString<WordWrap>(textOptions.WordWrap);
        }
    }
}
