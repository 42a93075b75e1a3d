/*
 * Drives the Word exporter through its job-based API the way a native caller would. Each test
 * opens a job, creates a document at a fresh temp path, and passes shapes, text areas and tables
 * as pointers to marshalled structs. It then saves the page and the document, closes the job, and
 * reopens the .docx with the Open XML SDK to check the elements written. The job handle goes into
 * every call, and the text-area and table ids returned by the Add calls must be handed back to
 * their paragraph, row, cell and Save calls.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export;
using Xunit;
using Export = evrilix.ListLabel.Export.Word.WordExport;

namespace CYSADEX.Tests.WordExport
{
    public class WordExportTests
    {
        /// <summary>
        /// Copies a struct into newly allocated unmanaged memory sized by Marshal.SizeOf and
        /// returns the pointer, which is how every property block reaches the exporter; false skips
        /// freeing old contents because the block is fresh.
        /// </summary>
        private static IntPtr Pass<T>(T value)
        {
            IntPtr pointer = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(T)));
            Marshal.StructureToPtr(value, pointer, false);
            return pointer;
        }

        private static evrilix.ListLabel.Export.ParagraphProperties Text(string content) =>
            new evrilix.ListLabel.Export.ParagraphProperties { content = content, fontName = "Arial", fontSize = 10, lineSpacingInPtFromFontSize = 12, verticalAlignment = -1 };

        private static RectProperties Box(double left, double top, double right, double bottom, uint page = 1) =>
            new RectProperties { left = left, top = top, right = right, bottom = bottom, pageNo = page, borderTypeTop = 2, borderWeightTop = 8 };

        /// <summary>
        /// A new GUID file name per call keeps tests from sharing or overwriting an output file.
        /// </summary>
        private static string NewPath() => Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".docx");

        [Fact]
        public void TextAreaRectangleAndTable_AreWrittenToTheDocx()
        {
            string path = NewPath();
            int job = Export.JobOpen(false);
            Assert.True(Export.CreateDocument(job, path));
            Assert.True(Export.AddRect(job, Pass(new RectProperties { left = 20, top = 20, right = 190, bottom = 40, pageNo = 1, fillPattern = 1, backgroundFillPatternColor = 0x0000FF })));
            int area = (int)Export.AddTextArea(job, Pass(Box(25, 25, 185, 35)));
            Export.AddParagraphToTextArea(job, area, Pass(Text("Hall 1\n\nPositions")));
            Assert.True(Export.SaveTextArea(job, area));
            // The returned table id feeds SetGrid, AddRow, AddCell and SaveTable; the last
            // argument is a four-byte slot that the linked-table test reads back as a table id.
            int table = (int)Export.AddTable(job, 0, 0, "positions", Pass(Box(20000, 50000, 190000, 66000)), Marshal.AllocHGlobal(4));
            Export.SetGrid(job, table, 2, Pass(new ColumnPair { first = 120000, second = 50000 }));
            for (int r = 0; r < 2; r++)
            {
                // Each row is 8000 units high, and the second starts where the first ends.
                Export.AddRow(job, table, false, Pass(Box(20000, 50000 + r * 8000, 190000, 58000 + r * 8000)));
                for (int c = 0; c < 2; c++)
                {
                    Export.AddCell(job, table, Pass(Box(c == 0 ? 20000 : 140000, 0, c == 0 ? 140000 : 190000, 0)));
                    // No table or cell id is passed here, so the expected r/c texts show the text
                    // landing in the cell just added.
                    Export.AddTextToCell(job, Pass(Text("r" + r + "c" + c + "\n")));
                }
            }
            Assert.True(Export.SaveTable(job, table));
            Export.SavePage(job, 2);
            Export.SaveDocument(job);
            Export.JobClose(job);

            using (var document = WordprocessingDocument.Open(path, false))
            {
                var body = document.MainDocumentPart.Document.Body;
                // The blank line in "Hall 1\n\nPositions" yields an empty paragraph, which the
                // Where filter drops, leaving two texts.
                Assert.Equal(new[] { "Hall 1", "Positions" }, body.Descendants<TextBoxContent>().SelectMany(b => b.Elements<Paragraph>()).Select(p => p.InnerText).Where(t => t != "").ToArray());
                var rows = body.Descendants<TableRow>().Select(row => row.Elements<TableCell>().Select(cell => cell.InnerText).ToArray()).ToArray();
                Assert.Equal(new[] { new[] { "r0c0", "r0c1" }, new[] { "r1c0", "r1c1" } }, rows);
                // Table units are thousandths of a millimetre: 120000 is 120 mm, 120 / 25.4 × 1440
                // ≈ 6803 twips, and 50 mm ≈ 2835.
                Assert.Equal(new[] { "6803", "2835" }, body.Descendants<GridColumn>().Select(g => g.Width.Value).ToArray());
                // the top border (1 point) comes off the first row's height: 8 mm less 0.35 mm
                Assert.Equal(434u, body.Descendants<TableRowHeight>().First().Val.Value);
                // The fill colour 0x0000FF is expected back as #FF0000, with its bytes in reverse
                // order.
                Assert.Contains(body.Descendants<DocumentFormat.OpenXml.Vml.Rectangle>(), r => r.GetAttributes().Any(a => a.LocalName == "fillcolor" && a.Value == "#FF0000"));
                // Everything is on page 1, so no page break is written.
                Assert.Empty(body.Descendants<Break>());
            }
        }

        [Fact]
        public void RotatedCellWithSideBorders_GetsOneTextDirectionAndLosesTheBordersFromItsWidth()
        {
            string path = NewPath();
            int job = Export.JobOpen(false);
            Export.CreateDocument(job, path);
            int table = (int)Export.AddTable(job, 0, 0, "rotated", Pass(Box(20000, 50000, 140000, 58000)), Marshal.AllocHGlobal(4));
            Export.AddRow(job, table, false, Pass(Box(20000, 50000, 140000, 58000)));
            var cell = Box(20000, 0, 140000, 0);
            cell.borderTypeLeft = cell.borderTypeRight = 2;
            cell.borderWeightLeft = cell.borderWeightRight = 8;
            Export.AddCell(job, table, Pass(cell));
            var text = Text("Up\nDown");
            text.rotation = 90;
            // Two lines of rotated text must still give the cell only one TextDirection.
            Export.AddTextToCell(job, Pass(text));
            Export.SaveTable(job, table);
            Export.SavePage(job, 2);
            Assert.True(Export.SaveDocument(job));
            Export.JobClose(job);

            using (var document = WordprocessingDocument.Open(path, false))
            {
                var properties = document.MainDocumentPart.Document.Body.Descendants<TableCellProperties>().Single();
                Assert.Single(properties.Elements<TextDirection>());
                // 120 mm less a 1-point border on each side
                Assert.Equal("6763", properties.GetFirstChild<TableCellWidth>().Width.Value);
            }
        }

        /// <summary>
        /// Sequential layout keeps the two doubles in order in unmanaged memory, where SetGrid
        /// reads them as the two column widths.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct ColumnPair { public double first; public double second; }

        [Fact]
        public void NextPage_StartsAfterAPageBreak_AndALinkedTableContinuesTheFirst()
        {
            string path = NewPath();
            int job = Export.JobOpen(false);
            Export.CreateDocument(job, path);
            IntPtr other = Marshal.AllocHGlobal(4);
            // Zeroed so that the first AddTable finds no table to link to; it then stores its id
            // here, and the second AddTable with the same name and slot returns that id, so the
            // table continues on page 2.
            Marshal.WriteInt32(other, 0);
            int first = (int)Export.AddTable(job, 0, 1, "list", Pass(Box(0, 0, 100000, 10000)), other);
            Export.AddRect(job, Pass(new RectProperties { left = 10, top = 10, right = 20, bottom = 20, pageNo = 2 }));
            int linked = (int)Export.AddTable(job, 0, 1, "list", Pass(Box(0, 0, 100000, 10000, 2)), other);
            Export.SavePage(job, 3);
            Export.SaveDocument(job);
            Export.JobClose(job);

            Assert.Equal(first, linked);
            Assert.Equal(first, Marshal.ReadInt32(other));
            // Once the job is closed, a further call on its handle returns 0.
            Assert.Equal(0, Export.AddTextArea(job, Pass(Box(0, 0, 1, 1))));
            using (var document = WordprocessingDocument.Open(path, false))
            {
                var pages = document.MainDocumentPart.Document.Body.Elements<Paragraph>().ToList();
                // One body paragraph per page: the first holds the page break and the second holds
                // page 2's drawn content.
                Assert.Equal(2, pages.Count);
                Assert.Single(pages[0].Descendants<Break>());
                Assert.Equal(2, pages[1].Descendants<DocumentFormat.OpenXml.Vml.Rectangle>().Count());
            }
        }
    }
}
