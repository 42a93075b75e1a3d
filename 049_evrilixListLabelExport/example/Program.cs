// Example of the host's part of the Word export add-in: a job is opened, a page gets a rectangle, a
// text area and a two-row table, the document is saved and closed, as the List & Label engine does
// through the add-in's exports; then the .docx is opened again and its text and table are printed.
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export.Word;

namespace evrilix.ListLabel.Export.Example
{
    /// <summary>
    /// Drives WordExport as the engine would, then reads the written file back with the Open XML
    /// SDK.
    /// </summary>
    public static class Program
    {
        /// <summary>
        /// Copies a struct into a new unmanaged block of Marshal.SizeOf(T) bytes and returns its
        /// address, because the exports take structs by pointer; fDeleteOld is false since the
        /// block holds nothing yet.
        /// </summary>
        static IntPtr Pass<T>(T value)
        {
            IntPtr pointer = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(T)));
            Marshal.StructureToPtr(value, pointer, false);
            return pointer;
        }

        /// <summary>
        /// Every paragraph starts as Arial 10 with 12 pt spacing from font size, and callers then
        /// change single fields, as the title does.
        /// </summary>
        static Export.ParagraphProperties Text(string content) =>
            new Export.ParagraphProperties { content = content, fontName = "Arial", fontSize = 10, lineSpacingInPtFromFontSize = 12, verticalAlignment = -1 };

        /// <summary>A cell's or row's rectangle in thousandths of a millimetre, with a thin single border.</summary>
        static RectProperties Box(double left, double top, double right, double bottom) => new RectProperties
        {
            left = left, top = top, right = right, bottom = bottom, pageNo = 1,
            borderTypeLeft = 2, borderTypeTop = 2, borderTypeRight = 2, borderTypeBottom = 2,
            borderWeightLeft = 4, borderWeightTop = 4, borderWeightRight = 4, borderWeightBottom = 4
        };

        public static int Main(string[] args)
        {
            // With no argument, the file is Positions.docx in the working directory; the full path
            // is both written and later reopened.
            string path = Path.GetFullPath(args.Length > 0 ? args[0] : "Positions.docx");

            // Every later call takes this job id. The saves run from innermost outward (text area,
            // table, page, document) before JobClose.
            int job = WordExport.JobOpen(false);
            WordExport.CreateDocument(job, path);
            WordExport.AddPageProperties(job, 1, 297000, 210000, 20000, 20000, 20000, 20000, 1);

            WordExport.AddRect(job, Pass(new RectProperties { left = 20, top = 20, right = 190, bottom = 40, pageNo = 1, fillPattern = 1, backgroundFillPatternColor = 0xF0E0D0, borderWeightLeft = 0.3, borderColorLeft = 0x404040 }));
            // The cast handle names this text area in the paragraph and save calls.
            int textArea = (int)WordExport.AddTextArea(job, Pass(new RectProperties { left = 25, top = 25, right = 185, bottom = 35, pageNo = 1 }));
            var title = Text("Project Hall 1\nPositions");
            title.fontSize = 14;
            title.fontBold = true;
            title.lineSpacingInPtFromFontSize = 16;
            WordExport.AddParagraphToTextArea(job, textArea, Pass(title));
            WordExport.SaveTextArea(job, textArea);

            IntPtr otherTable = Marshal.AllocHGlobal(4);
            int table = (int)WordExport.AddTable(job, 0, 0, "positions", Pass(new RectProperties { left = 20000, top = 50000, right = 190000, bottom = 70000, pageNo = 1 }), otherTable);
            // The widths 120000 and 50000 add up to the table width, 190000 minus 20000. SetGrid
            // takes them as a count and an unmanaged pointer.
            double[] grid = { 120000, 50000 };
            IntPtr gridPointer = Marshal.AllocHGlobal(sizeof(double) * grid.Length);
            Marshal.Copy(grid, 0, gridPointer, grid.Length);
            WordExport.SetGrid(job, table, grid.Length, gridPointer);
            string[][] rows = { new[] { "Order code", "Quantity" }, new[] { "TVR/100/D2/V0", "4" } };
            for (int r = 0; r < rows.Length; r++)
            {
                // Each row is 8000 high. Row 0 spans 50000 to 58000 and row 1 spans 58000 to
                // 66000, both inside the table's 50000 to 70000.
                WordExport.AddRow(job, table, false, Pass(Box(20000, 50000 + r * 8000, 190000, 58000 + r * 8000)));
                for (int c = 0; c < 2; c++)
                {
                    // Column 0 spans 20000 to 140000 and column 1 spans 140000 to 190000, matching
                    // the grid widths. AddTextToCell names no cell, so it follows the AddCell it
                    // fills.
                    WordExport.AddCell(job, table, Pass(Box(c == 0 ? 20000 : 140000, 50000 + r * 8000, c == 0 ? 140000 : 190000, 58000 + r * 8000)));
                    WordExport.AddTextToCell(job, Pass(Text(rows[r][c])));
                }
            }
            WordExport.SaveTable(job, table);
            WordExport.SavePage(job, 2);
            WordExport.SaveDocument(job);
            WordExport.JobClose(job);
            Console.WriteLine("Wrote " + path);

            using (var document = WordprocessingDocument.Open(path, false))
            {
                var body = document.MainDocumentPart.Document.Body;
                // The text area's lines come back as paragraphs inside text box content, and empty
                // paragraphs are skipped.
                foreach (var paragraph in body.Descendants<TextBoxContent>().SelectMany(box => box.Elements<Paragraph>()).Where(p => p.InnerText.Length > 0))
                    Console.WriteLine("Text: " + paragraph.InnerText);
                foreach (var row in body.Descendants<TableRow>())
                    Console.WriteLine("Table row: " + string.Join(" | ", row.Elements<TableCell>().Select(cell => cell.InnerText)));
                // The page size is printed in twips, next to the count of VML rectangles in the
                // body.
                var size = body.GetFirstChild<SectionProperties>().GetFirstChild<PageSize>();
                Console.WriteLine("Page: " + size.Width + " x " + size.Height + " twips, " + body.Descendants<DocumentFormat.OpenXml.Vml.Rectangle>().Count() + " frames");
            }
            return 0;
        }
    }
}
