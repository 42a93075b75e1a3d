/*
 * Converts the engine's text lines into paragraphs. WordPropertyFont becomes a run's properties,
 * and WordTextParagraph becomes one paragraph holding one run. WordPropertyParagraphs gathers the
 * paragraphs of a frame or a cell; for a cell, TableSerializeParagraph first applies the line
 * spacing they share. Points become twentieths for spacing and half-points for font size.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export.Helper;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace evrilix.ListLabel.Export.Word
{
    public class WordPropertyFont
    {
        public bool FontBold { get; set; }
        public bool FontItalic { get; set; }
        public bool FontStrikeout { get; set; }
        public bool FontUnderline { get; set; }
        public HexColor FontColor { get; set; } = new HexColor();
        public string FontName { get; set; }
        public double FontSize { get; set; } = 10;
        /// <summary>Character spacing in points; 0 keeps the font's own.</summary>
        public double Spacing { get; set; }

        public RunProperties Serialize()
        {
            var run = new RunProperties();
            // One name covers the ASCII, high-ANSI and complex-script slots. An empty name leaves
            // the style's font in place.
            if (!string.IsNullOrEmpty(FontName)) run.Append(new RunFonts { Ascii = FontName, HighAnsi = FontName, ComplexScript = FontName });
            if (FontBold) run.Append(new Bold());
            if (FontItalic) run.Append(new Italic());
            if (FontStrikeout) run.Append(new Strike());
            run.Append(new Color { Val = FontColor.ToString() });
            // Spacing is given in twentieths of a point: 1.5 pt gives 30.
            if (Spacing != 0) run.Append(new Spacing { Val = (int)Math.Round(Spacing * 20) });
            // Word stores sizes in half-points: 10 gives "20". Math.Round rounds halves to even,
            // so 10.25 gives 20.5, which becomes "20".
            run.Append(new FontSize { Val = ((int)Math.Round(FontSize * 2)).ToString() });
            if (FontUnderline) run.Append(new Underline { Val = UnderlineValues.Single });
            return run;
        }
    }

    /// <summary>
    /// One line of text as a paragraph; the engine's alignment 0 to 3 is left, centre, right, justified.
    /// </summary>
    public class WordTextParagraph
    {
        public string Content { get; set; }
        public WordPropertyFont PropertyFont { get; } = new WordPropertyFont();
        /// <summary>Line spacing in points; 0 keeps single spacing.</summary>
        public double SpacingBetweenLines { get; set; }
        public bool LineSpacingRuleExact { get; set; }
        public int TextAlignment { get; set; }
        public double Spacing { get; set; }

        public Paragraph Serialize()
        {
            var justification = new[] { JustificationValues.Left, JustificationValues.Center, JustificationValues.Right, JustificationValues.Both };
            // Zero space before and after stacks the lines with no gap between paragraphs.
            var spacing = new W.SpacingBetweenLines { Before = "0", After = "0" };
            if (SpacingBetweenLines > 0)
            {
                // The value is in twentieths of a point, so 12 pt gives "240". Exact fixes the
                // height, while AtLeast lets a tall font grow the line.
                spacing.Line = ((int)Math.Round(SpacingBetweenLines * 20)).ToString();
                spacing.LineRule = LineSpacingRuleExact ? LineSpacingRuleValues.Exact : LineSpacingRuleValues.AtLeast;
            }
            // An alignment outside 0 to 3 falls back to left.
            var properties = new W.ParagraphProperties(spacing, new Justification { Val = justification[TextAlignment >= 0 && TextAlignment < 4 ? TextAlignment : 0] });
            // Preserve keeps leading and trailing spaces. Null content writes an empty text.
            return new Paragraph(properties, new Run(PropertyFont.Serialize(), new Text(Content ?? "") { Space = SpaceProcessingModeValues.Preserve }));
        }
    }

    /// <summary>
    /// The paragraphs of a text frame or a table cell, with the line spacing they share in a cell.
    /// </summary>
    public class WordPropertyParagraphs
    {
        public List<WordTextParagraph> Paragraphs { get; } = new List<WordTextParagraph>();
        public double LineSpacingInPoints { get; set; }
        public bool UseAutoModeForLineSpacing { get; set; }

        public void AddParagraph(WordTextParagraph paragraph)
        {
            Paragraphs.Add(paragraph);
        }

        public IEnumerable<OpenXmlElement> TableSerializeParagraph()
        {
            foreach (var paragraph in Paragraphs)
            {
                // The iterator changes each paragraph as it is enumerated, and the change persists
                // on the paragraph. Auto mode sets 0, so no line rule is written and spacing stays
                // single; otherwise spacing is exact at LineSpacingInPoints.
                paragraph.SpacingBetweenLines = UseAutoModeForLineSpacing ? 0 : LineSpacingInPoints;
                paragraph.LineSpacingRuleExact = true;
                yield return paragraph.Serialize();
            }
        }
    }
}
