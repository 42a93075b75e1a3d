using System;
using System.Collections.Generic;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export.Helper;

namespace evrilix.ListLabel.Export.Word
{
    /// <summary>
    /// The page size and margins (thousandths of a millimetre); orientation 2 is landscape.
    /// </summary>
    public class WordPageProperties
    {
        public int Orientation { get; set; } = 1;
        public int Height { get; set; } = 297000;
        public int Width { get; set; } = 210000;
        public int MarginLeft { get; set; }
        public int MarginBottom { get; set; }
        public int MarginRight { get; set; }
        public int MarginTop { get; set; }

        internal static UInt32Value Twips(int value) => (UInt32Value)(uint)Math.Round(UnitConverter.MillimeterToDxa(value / 1000.0));

        public SectionProperties Serialize() => new SectionProperties(
            new PageSize { Width = Twips(Width), Height = Twips(Height), Orient = Orientation == 2 ? PageOrientationValues.Landscape : PageOrientationValues.Portrait },
            new PageMargin { Left = Twips(MarginLeft), Right = Twips(MarginRight), Top = (int)Twips(MarginTop).Value, Bottom = (int)Twips(MarginBottom).Value });
    }

    /// <summary>
    /// One page: a paragraph holding the page's frames, each anchored to the page.
    /// </summary>
    public class WordPage
    {
        private readonly Paragraph _paragraph = new Paragraph();

        public void AppendElement(WordShapeProperties properties, OpenXmlElement element)
        {
            _paragraph.Append(element);
        }

        public void AppendPicture(WordShapeProperties properties, OpenXmlElement element)
        {
            _paragraph.Append(element);
        }

        public void AppendPageBreak()
        {
            _paragraph.Append(new Run(new Break { Type = BreakValues.Page }));
        }

        internal Paragraph Paragraph => _paragraph;
    }

    /// <summary>
    /// The .docx file of a job: its pages go into the body in the order they are saved.
    /// </summary>
    public sealed class WordDocument : IDisposable
    {
        private readonly WordprocessingDocument _package;
        private readonly Body _body = new Body();

        public WordDocument(string path)
        {
            _package = WordprocessingDocument.Create(path, WordprocessingDocumentType.Document);
            _package.AddMainDocumentPart().Document = new Document(_body);
        }

        public WordPageProperties PageProperties { get; set; } = new WordPageProperties();

        public MainDocumentPart GetDocumentPart() => _package.MainDocumentPart;

        public void SaveCurrentPage(WordPage page)
        {
            _body.Append(page.Paragraph);
        }

        /// <summary>
        /// Drops the break after the last page and gives the document its page size and margins.
        /// </summary>
        public void FinishDocument()
        {
            Run last = _body.Elements<Paragraph>().LastOrDefault()?.Elements<Run>().LastOrDefault();
            if (last != null && last.GetFirstChild<Break>()?.Type?.Value == BreakValues.Page)
                last.Remove();
            _body.Append(PageProperties.Serialize());
        }

        public void SaveDocument()
        {
            _package.MainDocumentPart.Document.Save();
        }

        public void Dispose() => _package.Dispose();
    }
}
