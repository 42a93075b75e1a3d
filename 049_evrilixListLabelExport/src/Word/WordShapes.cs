/*
 * Turns the engine's frames into VML shapes inside Word runs. WordPosition holds a frame's box in
 * EMUs and renders it as an absolute style measured from the page edges. WordShapeProperties.Frame
 * puts that style, the outline and the fill onto the VML element that a rectangle, oval, text area
 * or image hands it, then wraps it in a Picture inside a Run. WordLine builds its own element from
 * end points instead. Images go through EmbedImage, so FileName and MainDocumentPart must be set
 * before an image is serialized.
 */
using System.Globalization;
using System.IO;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export.Helper;
using evrilix.ListLabel.Export.Word.Properties;
using V = DocumentFormat.OpenXml.Vml;

namespace evrilix.ListLabel.Export.Word
{
    /// <summary>
    /// Where a frame stands on its page, in EMUs from the page's top left corner.
    /// </summary>
    public class WordPosition
    {
        public double X { get; private set; }
        public double Y { get; private set; }
        public double Width { get; private set; }
        public double Height { get; private set; }
        public bool VerticalFlip { get; set; }

        public void Set(double x, double y, double width, double height)
        {
            X = x;
            Y = y;
            Width = width;
            Height = height;
        }

        /// <summary>
        /// Page-relative positioning makes the margins count from the page's top left corner, not
        /// from the paragraph the shape is anchored in.
        /// </summary>
        public string Style => "position:absolute;margin-left:" + WordConverter.Points(X) + ";margin-top:" + WordConverter.Points(Y) + ";width:" + WordConverter.Points(Width) + ";height:" + WordConverter.Points(Height)
            + ";mso-position-horizontal-relative:page;mso-position-vertical-relative:page";

        /// <summary>
        /// The invariant culture keeps a decimal point in the trace text whatever the machine's
        /// locale.
        /// </summary>
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "Position: x={0} y={1} width={2} height={3}", X, Y, Width, Height);
    }

    public class WordPropertyFill
    {
        public FillTypeValues FillType { get; set; }
        public HexColor FillColor { get; set; }
        public HexColor FillColor2 { get; set; }
    }

    /// <summary>
    /// What a frame on the page holds: its position, outline, fill and, by kind, its text, table or picture.
    /// </summary>
    public class WordShapeProperties
    {
        public WordPosition Position { get; } = new WordPosition();
        public HexColor StrokeColor { get; set; } = new HexColor();
        /// <summary>Outline weight in EMUs; 0 draws no outline.</summary>
        public double StrokeWeight { get; set; }
        /// <summary>The engine's fill pattern; 0 fills nothing.</summary>
        public int FillType { get; set; }
        public WordPropertyFill PropertyFill { get; } = new WordPropertyFill();
        public int LineType { get; set; }
        public WordPropertyParagraphs Paragraphs { get; } = new WordPropertyParagraphs();
        public bool FloatingTableMode { get; set; }
        public string ReportContainerId { get; set; }
        public AltChunk AltChunk { get; set; }
        public string FileName { get; set; }
        public MainDocumentPart MainDocumentPart { get; set; }
        public bool IsGauge { get; set; }

        /// <summary>
        /// Places a VML shape on the page with this position, outline and fill.
        /// </summary>
        internal Run Frame(OpenXmlCompositeElement shape)
        {
            shape.SetAttribute(new OpenXmlAttribute("style", "", Position.Style));
            // VML writes booleans as "t" and "f". A weight of 0 or less turns the outline off and
            // skips the colour and weight, so StrokeColor is then ignored.
            shape.SetAttribute(new OpenXmlAttribute("stroked", "", StrokeWeight > 0 ? "t" : "f"));
            if (StrokeWeight > 0)
            {
                shape.SetAttribute(new OpenXmlAttribute("strokecolor", "", "#" + StrokeColor));
                shape.SetAttribute(new OpenXmlAttribute("strokeweight", "", WordConverter.Points(StrokeWeight)));
            }
            // Two separate fields decide the fill. The engine's FillType must be nonzero and a
            // colour must exist; PropertyFill.FillType only picks solid or gradient.
            bool filled = FillType != 0 && PropertyFill.FillColor != null;
            shape.SetAttribute(new OpenXmlAttribute("filled", "", filled ? "t" : "f"));
            if (filled)
            {
                shape.SetAttribute(new OpenXmlAttribute("fillcolor", "", "#" + PropertyFill.FillColor));
                // With a vertical gradient and a second colour, the gradient angle is 0; any other
                // non-solid type uses -90. Without FillColor2, a non-solid type still fills solid.
                if (PropertyFill.FillType != FillTypeValues.Solid && PropertyFill.FillColor2 != null)
                    shape.PrependChild(new V.Fill { Type = V.FillTypeValues.Gradient, Color2 = "#" + PropertyFill.FillColor2, Angle = PropertyFill.FillType == FillTypeValues.GradientVertical ? 0 : -90 });
            }
            return new Run(new Picture(shape));
        }

        /// <summary>
        /// Embeds the picture file in the document and gives its relationship id.
        /// </summary>
        internal string EmbedImage()
        {
            // Lower-casing lets ".PNG" match. Every extension other than png, gif, bmp or emf,
            // including ".jpg" or none, is embedded as JPEG.
            string extension = Path.GetExtension(FileName).ToLowerInvariant();
            // Each call adds a new image part, so serializing the same image twice embeds the file
            // twice.
            ImagePart part = MainDocumentPart.AddImagePart(extension == ".png" ? ImagePartType.Png : extension == ".gif" ? ImagePartType.Gif : extension == ".bmp" ? ImagePartType.Bmp : extension == ".emf" ? ImagePartType.Emf : ImagePartType.Jpeg);
            using (var stream = File.OpenRead(FileName))
                part.FeedData(stream);
            // The returned id is what ImageData.RelationshipId points at to find the embedded
            // part.
            return MainDocumentPart.GetIdOfPart(part);
        }
    }

    public class WordRect : IWordObject
    {
        public WordShapeProperties Properties { get; } = new WordShapeProperties();

        public OpenXmlElement Serialize() => Properties.Frame(new V.Rectangle());
    }

    public class WordOval : IWordObject
    {
        public WordShapeProperties Properties { get; } = new WordShapeProperties();

        public OpenXmlElement Serialize() => Properties.Frame(new V.Oval());
    }

    public class WordLine : IWordObject
    {
        public WordShapeProperties Properties { get; } = new WordShapeProperties();

        /// <summary>
        /// A line across its box, from the top left corner, or from the bottom left one when flipped.
        /// </summary>
        public OpenXmlElement Serialize()
        {
            var p = Properties.Position;
            // Both vertical ends are computed once and swapped when flipped. Unflipped, the line
            // runs from (X, Y) to (X+W, Y+H); flipped, it runs from (X, Y+H) to (X+W, Y).
            string top = WordConverter.Points(p.Y), bottom = WordConverter.Points(p.Y + p.Height);
            var line = new V.Line
            {
                From = WordConverter.Points(p.X) + "," + (p.VerticalFlip ? bottom : top),
                To = WordConverter.Points(p.X + p.Width) + "," + (p.VerticalFlip ? top : bottom)
            };
            // The style only anchors to the page, since From and To already carry absolute
            // coordinates. The line bypasses Frame, so it has no fill attributes and its stroke is
            // written even at weight 0.
            line.SetAttribute(new OpenXmlAttribute("style", "", "position:absolute;mso-position-horizontal-relative:page;mso-position-vertical-relative:page"));
            line.SetAttribute(new OpenXmlAttribute("strokecolor", "", "#" + Properties.StrokeColor));
            line.SetAttribute(new OpenXmlAttribute("strokeweight", "", WordConverter.Points(Properties.StrokeWeight)));
            return new Run(new Picture(line));
        }
    }

    /// <summary>
    /// A text frame: its paragraphs, an imported RTF chunk or a table stand in a text box.
    /// </summary>
    public class WordTextArea : IWordObject
    {
        public WordShapeProperties Properties { get; } = new WordShapeProperties();
        public bool IsTableMode { get; set; }
        public int TableID { get; set; }
        public bool LinkedTextBox { get; set; }
        public int ParentLinkTextBox { get; set; }
        public int LinkTextBoxSequence { get; set; }

        /// <summary>The text box's content, once serialized; a table is put into it when it is saved.</summary>
        internal TextBoxContent Content { get; private set; }

        public OpenXmlElement Serialize()
        {
            // Content is rebuilt on every call, so a table written into an earlier Content does
            // not carry over. WordTable.Serialize writes into whichever Content exists last.
            Content = new TextBoxContent();
            if (Properties.AltChunk != null)
                Content.Append(Properties.AltChunk.CloneNode(true));
            foreach (var paragraph in Properties.Paragraphs.Paragraphs)
                Content.Append(paragraph.Serialize());
            // This empty closing paragraph is the anchor before which WordTable.Serialize inserts
            // its tables, so tables follow the text paragraphs.
            Content.Append(new Paragraph());
            // A zero inset lets the content start at the frame's edge rather than at Word's
            // default padding.
            return Properties.Frame(new V.Rectangle(new V.TextBox(Content) { Inset = "0,0,0,0" }));
        }
    }

    public class WordImage : IWordObject
    {
        public WordShapeProperties Properties { get; } = new WordShapeProperties();
        public uint PageNumber { get; set; }
        public bool InTable { get; set; }

        public OpenXmlElement Serialize() => Properties.Frame(new V.Shape(new V.ImageData { RelationshipId = Properties.EmbedImage() }));

        /// <summary>The picture in the flow of a table cell, in a paragraph of its own.</summary>
        public OpenXmlElement SerializeTable()
        {
            // Only the size is styled, with no absolute position, outline or fill, so the picture
            // sits inline in the cell's paragraph.
            var shape = new V.Shape(new V.ImageData { RelationshipId = Properties.EmbedImage() });
            shape.SetAttribute(new OpenXmlAttribute("style", "", "width:" + WordConverter.Points(Properties.Position.Width) + ";height:" + WordConverter.Points(Properties.Position.Height)));
            return new Paragraph(new Run(new Picture(shape)));
        }
    }
}
