/*
 * Builds Word tables from the engine's cells. A WordTable holds rows, each row holds cells, and
 * each cell holds its content elements and property holders in millimetres. Serialize at each
 * level converts those values to dxa and emits the Open XML element. WordTable.Serialize writes
 * the rows gathered so far into the text box of ParentTextArea and then clears them, so it can run
 * again for further parts of a table. It needs ParentTextArea.Serialize to have run first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;
using evrilix.ListLabel.Export.Helper;

namespace evrilix.ListLabel.Export.Word
{
    public class WordPropertyCellWidth
    {
        /// <summary>Millimetres.</summary>
        public double CellWidth { get; set; }
    }

    public class WordPropertyCellBorder
    {
        public HexColor Color { get; set; } = new HexColor();
        /// <summary>
        /// Nil is the default, so a side that is never set draws no border.
        /// </summary>
        public BorderValues Type { get; set; } = BorderValues.Nil;
        /// <summary>Eighths of a point.</summary>
        public uint Size { get; set; }

        internal T Serialize<T>() where T : BorderType, new() => new T { Val = Type, Size = Size, Color = Color.ToString() };
    }

    public class WordPropertyCellBorders
    {
        public WordPropertyCellBorder BorderLeft { get; } = new WordPropertyCellBorder();
        public WordPropertyCellBorder BorderTop { get; } = new WordPropertyCellBorder();
        public WordPropertyCellBorder BorderRight { get; } = new WordPropertyCellBorder();
        public WordPropertyCellBorder BorderBottom { get; } = new WordPropertyCellBorder();

        /// <summary>
        /// A side counts as set only when its size is above 0. GetHighestYBorder takes the larger
        /// vertical size: top 4 and bottom 12 give 12.
        /// </summary>
        public bool AnyXBorderSet() => BorderLeft.Size > 0 || BorderRight.Size > 0;
        public bool AnyYBorderSet() => BorderTop.Size > 0 || BorderBottom.Size > 0;
        public uint GetHighestYBorder() => Math.Max(BorderTop.Size, BorderBottom.Size);
    }

    /// <summary>Cell margins in millimetres.</summary>
    public class WordPropertyCellMargin
    {
        public double MarginLeft { get; set; }
        public double MarginTop { get; set; }
        public double MarginRight { get; set; }
        public double MarginBottom { get; set; }
    }

    public class WordPropertyCellColor
    {
        public HexColor Color { get; set; }
    }

    public class WordPropertyCellVerticalAlignment
    {
        public enum AlignmentValues { Top, Center, Bottom }

        public AlignmentValues AlignmentValue { get; set; }
    }

    public class WordTableCell
    {
        public enum MergeState { None, Start, Continue }

        private readonly List<OpenXmlElement> _content = new List<OpenXmlElement>();

        public WordTableCell(WordTableRow parentRow)
        {
            ParentRow = parentRow;
        }

        public WordTableRow ParentRow { get; }
        public WordPropertyCellWidth CellWidth { get; } = new WordPropertyCellWidth();
        public WordPropertyCellBorders CellBorders { get; } = new WordPropertyCellBorders();
        public WordPropertyCellMargin CellMargin { get; } = new WordPropertyCellMargin();
        public WordPropertyCellColor CellColor { get; } = new WordPropertyCellColor();
        public WordPropertyCellVerticalAlignment VerticalAlignment { get; } = new WordPropertyCellVerticalAlignment();
        public int GridSpan { get; set; }
        public MergeState VerticalMerge { get; set; }
        public TableCellProperties TableCellProperties { get; } = new TableCellProperties();

        public void AddObjectToCell(OpenXmlElement element)
        {
            _content.Add(element);
        }

        /// <summary>
        /// The result is rounded to whole twentieths of a point; if MillimeterToDxa gives 566.9,
        /// the string is "567".
        /// </summary>
        private static string Dxa(double millimeters) => ((int)Math.Round(UnitConverter.MillimeterToDxa(millimeters))).ToString();

        public TableCell Serialize()
        {
            // Elements that callers put into TableCellProperties are lifted out and re-appended
            // after the generated ones, keeping their relative order.
            var added = TableCellProperties.ChildElements.ToList();
            TableCellProperties.RemoveAllChildren();
            TableCellProperties.Append(new TableCellWidth { Width = Dxa(CellWidth.CellWidth), Type = TableWidthUnitValues.Dxa });
            // A GridSpan of 0 or 1 writes no span element.
            if (GridSpan > 1) TableCellProperties.Append(new GridSpan { Val = GridSpan });
            // Start maps to Restart, which opens a merged run; Continue joins the cell to the run
            // above.
            if (VerticalMerge != MergeState.None) TableCellProperties.Append(new VerticalMerge { Val = VerticalMerge == MergeState.Start ? MergedCellValues.Restart : MergedCellValues.Continue });
            TableCellProperties.Append(new TableCellBorders(CellBorders.BorderTop.Serialize<TopBorder>(), CellBorders.BorderLeft.Serialize<LeftBorder>(), CellBorders.BorderBottom.Serialize<BottomBorder>(), CellBorders.BorderRight.Serialize<RightBorder>()));
            // Shading is written only when a colour is set, as a clear pattern filled with that
            // colour.
            if (CellColor.Color != null) TableCellProperties.Append(new Shading { Val = ShadingPatternValues.Clear, Color = "auto", Fill = CellColor.Color.ToString() });
            TableCellProperties.Append(new TableCellMargin(
                new TopMargin { Width = Dxa(CellMargin.MarginTop), Type = TableWidthUnitValues.Dxa }, new LeftMargin { Width = Dxa(CellMargin.MarginLeft), Type = TableWidthUnitValues.Dxa },
                new BottomMargin { Width = Dxa(CellMargin.MarginBottom), Type = TableWidthUnitValues.Dxa }, new RightMargin { Width = Dxa(CellMargin.MarginRight), Type = TableWidthUnitValues.Dxa }));
            TableCellProperties.Append(added);
            // The enum value indexes the array: Top is 0, Center 1 and Bottom 2.
            TableCellProperties.Append(new TableCellVerticalAlignment { Val = new[] { TableVerticalAlignmentValues.Top, TableVerticalAlignmentValues.Center, TableVerticalAlignmentValues.Bottom }[(int)VerticalAlignment.AlignmentValue] });

            var cell = new TableCell(TableCellProperties);
            cell.Append(_content);
            // A Word table cell must end in a paragraph. An empty cell, or one whose last element
            // is a table or another non-paragraph, gets an empty paragraph appended.
            if (!(_content.LastOrDefault() is Paragraph))
                cell.Append(new Paragraph());
            return cell;
        }
    }

    public class WordTableRow
    {
        public WordTableRow(WordTable table)
        {
            Table = table;
        }

        public WordTable Table { get; }
        public List<WordTableCell> Cells { get; } = new List<WordTableCell>();
        /// <summary>Millimetres.</summary>
        public double RowHeight { get; set; }
        public HeightRuleValues HeightRuleValues { get; set; } = HeightRuleValues.AtLeast;

        public WordTableCell AddCell()
        {
            var cell = new WordTableCell(this);
            Cells.Add(cell);
            return cell;
        }

        public TableRow Serialize()
        {
            // Negative heights are clamped to 0 before the cast to uint; -2 mm gives 0.
            var height = new TableRowHeight { Val = (UInt32Value)(uint)Math.Max(0, Math.Round(UnitConverter.MillimeterToDxa(RowHeight))), HeightType = HeightRuleValues };
            var row = new TableRow(new TableRowProperties(height));
            row.Append(Cells.Select(cell => cell.Serialize()));
            return row;
        }
    }

    /// <summary>
    /// A table of the engine, written into the text box of its frame when it is saved.
    /// </summary>
    public class WordTable
    {
        private readonly List<double> _gridList = new List<double>();

        public string ReportContainerId { get; set; }
        public WordTextArea ParentTextArea { get; set; }
        public List<WordTableRow> Rows { get; } = new List<WordTableRow>();
        /// <summary>
        /// Rows is cleared by Serialize, so this counts only the rows added since the last write.
        /// </summary>
        public uint CurrentRow => (uint)Rows.Count;

        public WordTableRow AddRow()
        {
            var row = new WordTableRow(this);
            Rows.Add(row);
            return row;
        }

        /// <summary>
        /// The stored grid is in dxa, while the incoming widths are in thousandths of a millimetre
        /// and are converted with b / 1000. Two widths match when they differ by less than 0.5 dxa,
        /// and both lists must have the same length.
        /// </summary>
        public bool IsSameGridList(List<double> gridList) => _gridList.Count == gridList.Count && _gridList.Zip(gridList, (a, b) => Math.Abs(a - UnitConverter.MillimeterToDxa(b / 1000.0)) < 0.5).All(same => same);

        /// <summary>
        /// SetGridList appends, so this must run first to replace a grid rather than extend it.
        /// </summary>
        public void ClearGridList() => _gridList.Clear();

        /// <summary>The column widths in twentieths of a point.</summary>
        public void SetGridList(List<double> gridList) => _gridList.AddRange(gridList);

        /// <summary>
        /// This creates the fresh text box Content that later Serialize calls insert into.
        /// </summary>
        public OpenXmlElement SerializeTextBox() => ParentTextArea.Serialize();

        /// <summary>
        /// Writes the rows added so far into the frame's text box, before its closing paragraph.
        /// </summary>
        public void Serialize()
        {
            // A stored grid, already in dxa, wins. Otherwise the first row's cell widths are
            // converted; with no rows at all, the grid is empty.
            IEnumerable<double> columns = _gridList.Count > 0 ? _gridList : Rows.FirstOrDefault()?.Cells.Select(cell => UnitConverter.MillimeterToDxa(cell.CellWidth.CellWidth)) ?? Enumerable.Empty<double>();
            // The fixed layout keeps the grid widths instead of letting Word autofit them to the
            // content.
            var table = new Table(new TableProperties(new TableLayout { Type = TableLayoutValues.Fixed }), new TableGrid(columns.Select(width => new GridColumn { Width = ((int)Math.Round(width)).ToString() })));
            table.Append(Rows.Select(row => row.Serialize()));
            // The table goes before the closing empty paragraph that WordTextArea.Serialize
            // appended.
            ParentTextArea.Content.InsertBefore(table, ParentTextArea.Content.LastChild);
            // Clearing the rows makes the next call write only newer rows, as a separate table.
            // The grid list is kept for it.
            Rows.Clear();
        }
    }
}
