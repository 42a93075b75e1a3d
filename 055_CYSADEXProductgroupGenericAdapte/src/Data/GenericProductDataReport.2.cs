/*
 * Fills the data tables and named variables that a ListLabel report for a generic product reads.
 * The overridden Create* methods turn the input, output and acoustic technical property sets of
 * _Data.Business into rows, with every text cell passed through FormatSubScript and then
 * ConvertToRTF. DefineVariables, DefineLayout and DefinePhotos then add picture, header, position
 * and size variables. Several fields carry results from one step to another: the table builders
 * set the availability flags, _WidthPerColumn and _RowNumber, which DefineLayout reads, and
 * DefinePhotos sets picture1Title, which DefineVariables reads. A later step sees these values
 * only if the step that sets them ran earlier on the same instance; otherwise it gets the field
 * defaults.
 */
using evrilix.ListLabel23;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.FilterExt;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using CYSADEX.Productgroup.Jalousie.Data;
using CYSADEX.Productgroup.Silencers.Data;
using NLog;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;

namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    /// <summary>
    /// Detail report for GenericProductData, built on ProductDataDetailReportBase. Each override
    /// either adds this product's rows to the table the base creates or only adds an empty
    /// placeholder row.
    /// </summary>
    public class GenericProductDataReport : ProductDataDetailReportBase
    {
        #region Private Members
        /// <summary>
        /// The product whose business object supplies every property, strategy, series id and media
        /// lookup used here. DataObject returns this same instance.
        /// </summary>
        private GenericProductData _Data;
        private ITranslatingService _TranslationService;
        /// <summary>
        /// Width of each acoustic table column. Index 0 is the identifier column and indexes 1 to
        /// 15 are the value columns. CreateDataTableGeneric fills it and DesignGenericTable reads
        /// all 16 entries.
        /// </summary>
        private double[] _WidthPerColumn;
        /// <summary>
        /// Number of header columns written by CreateDataTableGeneric, counting the identifier
        /// column.
        /// </summary>
        private int _ColumnNumber;
        /// <summary>
        /// Row count of the acoustic table once it is built. DefineLayout sizes DataTableGeneric
        /// from it.
        /// </summary>
        private int _RowNumber;
        /// <summary>
        /// Text of the first media item whose photo key contains "Report". DefinePhotos sets it;
        /// when it is still empty, DefineVariables uses "Side view" as the title.
        /// </summary>
        string picture1Title = string.Empty;
        /// <summary>
        /// Each of these three flags turns true once its table receives a real property row. While
        /// a flag is false, DefineLayout hides that table's grid and header.
        /// </summary>
        private bool inputTableAvailable = false;
        private bool resultTableAvailable = false;
        private bool genericTableAvailable = false;

        #endregion

        #region Constructor
        public GenericProductDataReport(GenericProductData data, ISettingsService settingsService, ITranslatingService translationService)
            : base(settingsService, translationService)
        {
            _TranslationService = translationService;
            _Data = data;
            _WidthPerColumn = new double[16]; //Only 16 columns can be filled in ListLabel
            _ColumnNumber = 0;
            _RowNumber = 0;
        } 
        #endregion
        /// <summary>
        /// Returns the same instance that was passed to the constructor. DefinePhotos casts it back
        /// to GenericProductData.
        /// </summary>
        public override IProductData DataObject
        {
            get
            {
                return _Data;
            }
        }

        #region Create Data Tables (Creating LL Datasource) 
        protected override DataTable CreateOptionsTable(EOptionTableTarget target = EOptionTableTarget.PDF)
        {
            // The options table is built by the product data itself, not by the base
            // implementation.
            return _Data.CreateOptionsTable();
        }

        protected override DataTable CreateResultDataTable(ListLabel ll, bool WizardDataAvailable)
        {
            // The base call supplies the columns Name, par1, par2, par3, Dim and isFirstTable,
            // which every row below fills.
            var dt = base.CreateResultDataTable(ll, WizardDataAvailable);

            // An empty leading row is added before any property rows.
            var dtRow = dt.NewRow();
            dt.Rows.Add(dtRow);

            foreach (var set in _Data.Business.TechnicalPropertySetsOutput)
            {
                // For these six series ids, each property set is introduced by an empty row and
                // then a heading row that holds the translated set name with empty value cells.
                // DefineLayout reserves two extra rows per set for the same ids, so the two id
                // lists must change together.
                if (_Data.OrderCode.SerieId == 1427 || _Data.OrderCode.SerieId == 1428 ||
                    _Data.OrderCode.SerieId == 1429 || _Data.OrderCode.SerieId == 1430 ||
                    _Data.OrderCode.SerieId == 1431 || _Data.OrderCode.SerieId == 1432)
                {
                    dtRow = dt.NewRow();
                    dt.Rows.Add(dtRow);
                    dtRow = dt.NewRow();
                    dtRow["Name"] = ConvertToRTF(string.Format("{0}", FormatSubScript(_TranslationService.Translate(set.Name))));

                    dtRow["par1"] = string.Empty;
                    dtRow["par2"] = string.Empty;
                    dtRow["par3"] = string.Empty;
                    dtRow["Dim"] = string.Empty;
                    dtRow["isFirstTable"] = true;
                    dt.Rows.Add(dtRow);
                }
                 // Only properties whose relevance includes Always become rows. The input table,
                 // the notes table and the layout row counts apply the same filter.
                 foreach (var prop in set.Properties)
                {
                    string asterisk = string.Empty;
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(prop.Relevance, TechnicalPropertyRelevance.Always))
                    {
                        continue;
                    }
                    // The " *)" marker flags a value that fails validation. It refers to the notes
                    // table, whose header carries the same marker and whose rows CreateDataTable
                    // builds from the same failing properties.
                    if (prop.ValidateProperty("Value").Type != ValidationResultType.Valid)
                    {
                        asterisk = " *)";
                    }

                    dtRow = dt.NewRow();
                    // The translated name and the symbol are each converted to RTF markup first,
                    // so a symbol such as "v{in}" is rendered with "in" as a subscript.
                    dtRow["Name"] = ConvertToRTF(string.Format("{0} {1}", FormatSubScript(_TranslationService.Translate(prop.Name)), FormatSubScript(prop.Symbol)));
                    // The format joins value, unit and marker with single spaces. For example,
                    // 12.5 and m/s give "12.5 m/s  *)" for an invalid value and "12.5 m/s " with a
                    // trailing space for a valid one.
                    dtRow["par1"] = string.Format("{0} {1} {2}", prop.DisplayValue, prop.DisplayUnit, asterisk);

                    dtRow["par2"] =  string.Empty;
                    dtRow["par3"] =   string.Empty;
                    dtRow["Dim"] = string.Empty;
                    dtRow["isFirstTable"] = true;
                    dt.Rows.Add(dtRow);
                    // Set on the first real row so that DefineLayout shows the results header.
                    resultTableAvailable = true;
                }
                

            }
            if (dt.Rows.Count == 0)
            {
                dt.Rows.Add(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, true);
            }

            return dt;
        }

        private string FormatSubScript(string Symbol)
        {
            // Null, empty or whitespace input is returned unchanged. string.Format renders a null
            // argument as an empty string.
            if (string.IsNullOrWhiteSpace(Symbol))
                return Symbol;

            if (Symbol.Contains("\\"))
            {
                var symbolParts = Symbol.Split('\\');
                Symbol = "";
                for (int i = 0; i < symbolParts.Length; i++)
                {
                    // Each even-index part is paired with the part after it. For "a\b\c\d" this
                    // yields "a{b}c{d}".
                    if (i % 2 == 0 && symbolParts.GetUpperBound(0) > i)
                    {
                        Symbol += symbolParts[i] + "{" + symbolParts[i + 1] + "}";
                    }
                }
                // An odd number of parts leaves a final unpaired part, which is appended as plain
                // text. An even number of parts has no leftover.
                if (symbolParts.GetUpperBound(0) % 2 == 0)
                {
                    Symbol += symbolParts[symbolParts.GetUpperBound(0)];
                }
            }
            // Opening braces start a subscript and closing braces end it.
            if (Symbol.Contains("{"))
                Symbol = Symbol.Replace("{", @"\sub ");
            if (Symbol.Contains("}") || Symbol.Contains("]"))
                Symbol = Symbol.Replace("}", @"\nosupersub ");
            if (Symbol.Contains("?"))
                Symbol = Symbol.Replace("?", @"Δ");
            if (Symbol.Contains("Δ"))
                Symbol = Symbol.Replace("Δ", @"\u916?");
            if (Symbol.Contains("ζ"))
                Symbol = Symbol.Replace("ζ", @"\u950?");
            if (Symbol.Contains("φ"))
                Symbol = Symbol.Replace("φ", @"\u966?");
            // A square bracket stays visible while the bracketed text is subscripted. The closing
            // bracket resets subscript, baseline offset, font index 0 and font size 16
            // half-points, which is 8 pt.
            if (Symbol.Contains("["))
                Symbol = Symbol.Replace("[", @"\sub [");
            if (Symbol.Contains("]"))
                Symbol = Symbol.Replace("]", @"]\nosupersub\dn0\up0\f0\fs16 ");
            // Line breaks, such as the one CreateDataTableGeneric puts between symbol and unit,
            // become RTF \line breaks.
            if (Symbol.Contains("\r\n"))
                Symbol = Symbol.Replace("\r\n", @"\line");

            return Symbol;
        }

        /// <summary>
        /// Builds the notes table: one row per property, from the input and output sets, whose
        /// value fails validation. Each row holds the RTF name and symbol and the validation
        /// message.
        /// </summary>
        protected override DataTable CreateDataTable(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateDataTable(LL, WizardDataAvailable);
            // The empty leading row means a table with one row has no notes. DefineLayout relies
            // on this when it hides DataTable1 and sets its height to 0 for a row count of 1.
            dt.Rows.Add(string.Empty, string.Empty, string.Empty);
            // Union drops sets that compare equal, so a set listed as both input and output yields
            // its notes only once.
            var unionProperties = _Data.Business.TechnicalPropertySetsInput.Union(_Data.Business.TechnicalPropertySetsOutput);
            foreach (var set in unionProperties)
            {
                foreach (var prop in set.Properties)
                {
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(prop.Relevance, TechnicalPropertyRelevance.Always))
                    {
                        continue;
                    }

                    var propValidation = prop.ValidateProperty("Value");
                    if (propValidation.Type != ValidationResultType.Valid)
                    {
                        var symbol = string.Format("{0} {1} ", FormatSubScript(_TranslationService.Translate(prop.Name)), FormatSubScript(prop.Symbol));
                        string RTFSymbol = ConvertToRTF(symbol);
                        dt.Rows.Add(RTFSymbol, propValidation.Message, string.Empty);
                    }
                }
            }

            return dt;
        }
        protected override DataTable CreateInputDataTable(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateInputDataTable(LL, WizardDataAvailable);
            // When any strategy exists, the first data row shows the translated word "Strategy", a
            // colon and the current strategy's translated name. FormatSubScript leaves ": "
            // unchanged.
            if (_Data.Business.Strategies.Count > 0)
            {
                var dtRow = dt.NewRow();
                dtRow["Parameter"] = ConvertToRTF(string.Format("{0}{1} {2}",
                    FormatSubScript(_TranslationService.Translate("Strategy")),
                    FormatSubScript(": "),
                    FormatSubScript(_TranslationService.Translate(_Data.Business.CurrentStrategyName))));
                dt.Rows.Add(dtRow);
            }

            foreach (var set in _Data.Business.TechnicalPropertySetsInput)
            {
               

                foreach (var prop in set.Properties)
                {
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(prop.Relevance, TechnicalPropertyRelevance.Always))
                    {
                        continue;
                    }
                    var asterisk = string.Empty;
                    if (prop.ValidateProperty("Value").Type != ValidationResultType.Valid)
                    {
                        asterisk = " *)";
                    }
                    // A property with a list of values shows only its name. A property without one
                    // also shows its symbol. Both variants end with the " *)" marker when the
                    // value is invalid.
                    var isListEmpty = prop.Values == null || prop.Values.Count == 0;
                    var dtRow = dt.NewRow();
                    var dtField = string.Empty;
                    if (isListEmpty)
                    {
                        dtField = string.Format("{0} {1} {2}", FormatSubScript(_TranslationService.Translate(prop.Name)), FormatSubScript(prop.Symbol), asterisk);
                    }
                    else
                    {
                        dtField = string.Format("{0} {1}", FormatSubScript(_TranslationService.Translate(prop.Name)), asterisk);
                    }
                    dtRow["Parameter"] = ConvertToRTF(dtField);
                    // The value column is plain text rather than RTF, for example "300 mm".
                    dtRow["Value"] = string.Format("{0} {1}", prop.DisplayValue, prop.DisplayUnit);
                    dt.Rows.Add(dtRow);
                    inputTableAvailable = true;
                }
            }

            // An input table with no rows at all gets one empty two-column row.
            if (dt.Rows.Count == 0)
            {
                dt.Rows.Add(string.Empty, string.Empty);
            }

            return dt;
        }
        /// <summary>
        /// Produces an RTF document for the text, set in Arial 8 pt, by loading it into a
        /// RichTextBox and reading its Rtf property. The font and the control are disposed when the
        /// method returns.
        /// </summary>
        public string ConvertToRTF(string text)
        {
            using (var rtbFont = new System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular))
            using (System.Windows.Forms.RichTextBox rtb = new System.Windows.Forms.RichTextBox
            {
                Text = text,
                Font = rtbFont
            })
            {
                // RichTextBox escapes each backslash in the text as a double backslash. Undoing
                // that escape turns the control words added by FormatSubScript back into working
                // RTF formatting instead of literal text.
                return rtb.Rtf.Replace("\\\\", "\\");
            }
        }

        protected override DataTable CreateDataTableFirst(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateDataTableFirst(LL, WizardDataAvailable);
            // Only an empty placeholder row is added; this report puts no data in the first table.
            // The XCube tables below are handled the same way.
            dt.Rows.Add("", "", "", "");
            return dt;
        }
        protected override DataTable CreateAcousticsOctaveTable()
        {
            return base.CreateAcousticsOctaveTable();
        }
        /// <summary>
        /// Builds the acoustic table. One header row comes from the first acoustic set's
        /// properties, followed by one row per acoustic set. Cells are named "Col" plus the column
        /// index in hexadecimal, so index 10 is ColA and 15 is ColF, matching the 16 width slots.
        /// </summary>
        protected override DataTable CreateDataTableGeneric()
        {
            DataTable dt = base.CreateDataTableGeneric();

            // Used only for measuring text; it is disposed at the end of the method.
            var font = new System.Drawing.Font("Arial", 8);
            DataRow dtRow = dt.NewRow();



            if (_Data.Business.TechnicalPropertySetsOutputAcoustic.Count > 0)
            {
                // Starts at -1 so that the first relevant property brings it to 0. The identifier
                // column then takes index 0 and the index moves to 1. With three relevant
                // properties the values land in Col1 to Col3 and _ColumnNumber becomes 4.
                int colIndex = -1;
                var props = _Data.Business.TechnicalPropertySetsOutputAcoustic.First().Properties;

                foreach (var prop in props)
                {
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(prop.Relevance, TechnicalPropertyRelevance.Always))
                        continue;

                    var symbol = prop.Symbol;
                    colIndex++;
                    // Widths are measured in pixels and then divided by the factors below before
                    // being stored.
                    var propSymbolLen = EvaluateStringWidth(symbol, font);
                    var unitLen = EvaluateStringWidth(string.Format("[{0}]", prop.DisplayUnit), font);


                    if (colIndex == 0)
                    {
                        var firstColString = _TranslationService.Translate("Identifier");

                        // The header cell above the set names stays empty. Only the width of the
                        // translated "Identifier" text sets the first column's starting width.
                        dtRow[string.Format("Col{0:X}", colIndex)] = string.Empty;
                        _WidthPerColumn[0] = EvaluateStringWidth(firstColString, font) / 3.65;
                        colIndex++;

                    }
                    // The header shows the symbol on one line and the unit in brackets on the
                    // next. An empty unit leaves "[]", which is removed, so "Lw" with no unit
                    // becomes "Lw", a line break and four spaces.
                    var prpVCol = String.Format("{0}{1}    [{2}]", symbol, System.Environment.NewLine, prop.DisplayUnit).Replace("[]", string.Empty);
                    var prpVColTranlatedorConverted = _TranslationService.Translate(prpVCol);
                    var FormattedprpVCol = FormatSubScript(prpVColTranlatedorConverted);


                    dtRow[string.Format("Col{0:X}", colIndex)] = ConvertToRTF(FormattedprpVCol);
                    // The column is as wide as the larger of the bracketed unit and the symbol
                    // plus 5 pixels, after scaling.
                    _WidthPerColumn[colIndex] = Math.Max(unitLen, propSymbolLen + 5) / 3.5;
                }
                dt.Rows.Add(dtRow);
                _ColumnNumber = colIndex + 1;
                genericTableAvailable = true;
            }
            // Each data row starts with the translated set name in Col0, and the first column
            // widens to fit the longest name. Relevant values then fill Col1 onward in order. They
            // line up with the header only when each set lists its relevant properties in the same
            // order as the first set.
            foreach (var set in _Data.Business.TechnicalPropertySetsOutputAcoustic)
            {
                dtRow = dt.NewRow();
                int propIndex = 0;
                foreach (var prop in set.Properties)
                {
                    // The set name is written before the relevance check, so Col0 gets the name
                    // even when the first property is not relevant.
                    if (propIndex == 0)
                    {
                        var name = _TranslationService.Translate(set.Name);
                        dtRow[string.Format("Col{0:X}", propIndex)] = name;
                        var nameLen = EvaluateStringWidth(name, font);
                        _WidthPerColumn[0] = Math.Max(_WidthPerColumn[0], nameLen / 3.65);
                        propIndex++;
                    }
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(prop.Relevance, TechnicalPropertyRelevance.Always))
                        continue;
                    dtRow[string.Format("Col{0:X}", propIndex)] = prop.DisplayValue;
                    propIndex++;
                }
                dt.Rows.Add(dtRow);
                genericTableAvailable = true;
            }
            // The count includes the header row and every set row, and it feeds the
            // DataTableGeneric height.
            _RowNumber = dt.Rows.Count;
            font.Dispose();
            return dt;
        }

        protected override DataTable CreateDataTableXCube2(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateDataTableXCube2(LL, WizardDataAvailable);
            dt.Rows.Add("", "", "", "", false);
            return dt;
        }

        protected override DataTable CreateDataTableXCube3(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateDataTableXCube3(LL, WizardDataAvailable);
            dt.Rows.Add("", "", "", "");
            return dt;
        }

        protected override DataTable CreateDataTableXCube4(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateDataTableXCube4(LL, WizardDataAvailable);
            dt.Rows.Add("", "", "", "");
            return dt;
        }

        protected override DataTable CreateDataTableXCube5(ListLabel LL, bool WizardDataAvailable)
        {
            var dt = base.CreateDataTableXCube5(LL, WizardDataAvailable);
            dt.Rows.Add("", "");
            return dt;
        }
        /// <summary>
        /// Returns the pixel width that TextRenderer measures for the text in the given font.
        /// </summary>
        private double EvaluateStringWidth(string inpString, System.Drawing.Font font)
        {
            var width = System.Windows.Forms.TextRenderer.MeasureText(inpString, font).Width;
            return width;
        }
        /// <summary>
        /// Hands the column widths from CreateDataTableGeneric to the report. Column 0 is used as
        /// is, and columns 1 to 15 are floored at minWidth. Columns that were never filled still
        /// hold 0 and so get 10.
        /// </summary>
        private void DesignGenericTable(ListLabel LL)
        {
            double minWidth = 10;
            LL.Variables.Add("DataTableGeneric.Width", 177);
            LL.Variables.Add("Project.Width", 24);

            double itemWidth = 0;

            double.TryParse(LL.Core.LlGetVariableContents("DataTableGeneric.Width"), out itemWidth);

            LL.Variables.Add("DataTableGeneric.FirstColumnWidth", _WidthPerColumn[0]);
            const int MAX_NUMBER_OF_COLUMNS = 15;
            for (int colIndex = 1; colIndex <= MAX_NUMBER_OF_COLUMNS; colIndex++)
            {
                string colName = String.Format("DataTableGeneric.Column{0}Width", colIndex);
                LL.Variables.Add
                    (colName, Math.Max(_WidthPerColumn[colIndex], minWidth));
            }
        }

        #endregion

        #region Define Variables

        /// <summary>
        /// Sets picture, header and flag variables. Picture_3 carries a silencer schema drawing for
        /// Splitter and Attenuator products, a pressure-drop diagram for some FilterExt products,
        /// or a grille diagram for the listed series.
        /// </summary>
        protected override void DefineVariables(ListLabel LL, bool WizardDataAvailable)
        {
            if (_Data.OrderCode.ProductType.Equals("Splitter") || _Data.OrderCode.ProductType.Equals("Attenuator"))
            {
                // The schema is drawn at 480 by 360 with an 8.5 pt Arial font.
                LL.Variables.Add("Picture_3.Bitmap", new SilencersSchemaDrawing()
                    .GetSchemaPicture(
                    new SilencersSchemaDrawingData(_Data.Business),
                    480,
                    360,
                    new System.Drawing.Font("Arial", 8.5f),
                    true,
                    true));

                LL.Variables.Add("Picture_3.DrawBitmap", true);
                LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Drawing"));
                LL.Variables.Add("Picture_3.Show", true);
                LL.Variables.Add("Picture_3Titel.Show", true);
            }

            LL.Variables.Add("DiffuserType", 0);
            LL.Variables.Add("Acoustics_Titel.Text", "");
            LL.Variables.Add("DataTable0.Header", "");
            LL.Variables.Add("DataTable0.Header", _TranslationService.Translate("Input Data"));
            // The notes header ends with the same " *)" marker that invalid rows in the input and
            // results tables carry.
            LL.Variables.Add("DataTable1.Header", string.Format("{0} {1}", _TranslationService.Translate("Notes"), " *)"));
            LL.Variables.Add("DataTable1.HeaderValue", "");
            LL.Variables.Add("DataTable2.Header", 0);
            LL.Variables.Add("DataTable2.HeaderValue", 0);
            LL.Variables.Add("DataTable3.Header", 0);
            LL.Variables.Add("DataTable3.HeaderValue", 0);
            LL.Variables.Add("DataTable4.Header",_TranslationService.Translate("Acoustic currentData"));
            LL.Variables.Add("DataTable4.HeaderValue", 0);
            LL.Variables.Add("DataTableGeneric.HeaderValue", 0);
            LL.Variables.Add("ResultFirstTable.Header", _TranslationService.Translate("Results"));
            LL.Variables.Add("ResultSecondTable.Header1", "");

            LL.Variables.Add("Wizard.Text", string.Empty);
            LL.Variables.Add("ShowInfoText", false);
            LL.Variables.Add("InfoText", string.Empty);
            LL.Variables.Add("DataTableXCube1.Header", "DataTableXCube1.Header");
            LL.Variables.Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1");
            LL.Variables.Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2");
            LL.Variables.Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3");

            // Reflects DefinePhotos only if that ran earlier on this instance; otherwise "Side
            // view" is used.
            var picture1Text = picture1Title == string.Empty ? "Side view" : picture1Title;
            if (_Data.OrderCode.ProductType.Equals("FilterExt"))
            {
                // Only FilterExt products whose description contains one of these phrases get the
                // pressure-drop diagram.
                if (_Data.Business.Description.Contains("Pocket") ||
                    _Data.Business.Description.Contains("Mini pleat") ||
                    _Data.Business.Description.Contains("activated carbon filters"))
                {
                    System.Drawing.Image pressureDropImage = GetPressureDropimage(_Data);
                    LL.Variables.Add("Picture_3.Bitmap", pressureDropImage);
                    LL.Variables.Add("Picture_3.DrawBitmap", true);
                    LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Differential pressure depending on volume flow"));
                    LL.Variables.Add("Picture_3.Show", true);
                    LL.Variables.Add("Picture_3Titel.Show", true);
                }
            }
            // Products in these series get the grille diagram in Picture_3.
            var gridExhaustAirValve = new List<int>() { 1684, 1686, 1685, 1689, 1690, 1691 };
            if (gridExhaustAirValve.Contains(_Data.SerieId))
            {
                System.Drawing.Image grilleImage = GetGrilleImage(_Data);
                LL.Variables.Add("Picture_3.Bitmap", grilleImage);
                LL.Variables.Add("Picture_3.DrawBitmap", true);
                LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Diffusionsgitter Diagram"));
                LL.Variables.Add("Picture_3.Show", true);
                LL.Variables.Add("Picture_3Titel.Show", true);
            }


            LL.Variables.Add("Picture_1Titel.Text", _TranslationService.Translate(picture1Text));
            LL.Variables.Add("IsGeneric", true);
        }
        /// <summary>
        /// Builds the diagram series from the product, asks the same helper for the X and Y maxima
        /// afterwards, draws the diagram with those bounds, and returns it as a PNG image.
        /// </summary>
        protected System.Drawing.Image GetGrilleImage(GenericProductData genericProduct)
        {

            var grilleControl = new GenericDiagramControl();
            var genericDiagramHelper = new DiagramHelper();
            var series = genericDiagramHelper.GetSeriesForDg(genericProduct);
            var maxBoundry = genericDiagramHelper.GeMaxValues();
            double maxXValue = maxBoundry.Item1;
            double maxYvalue = maxBoundry.Item2;

            grilleControl.DrawDiagram(series, false, maxXValue, maxYvalue);
            return grilleControl.GetDiagramImage(System.Drawing.Imaging.ImageFormat.Png);
        }
        /// <summary>
        /// Reads six property values by fixed ids, passes them to the pressure diagram, and returns
        /// the chart as a PNG image. The height value is cast to int, which drops any fraction.
        /// </summary>
        protected System.Drawing.Image GetPressureDropimage(GenericProductData genericProduct)
        {
            var pressureDropControl = new PressureDiagram();

            var flow = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].Value;
            var width = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("4e179781-43b0-4691-95a8-97d2ac423e63")].Value;
            var height = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("cf60c6e7-afe7-4868-9035-43c3adbea6f6")].Value;
            var depth = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("ecf44528-eb17-4987-99b7-e7a88bdd128d")].Value;
            var nozzle = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("77b2ee6a-6ce1-411a-a2da-2fb61f6dbcd8")].Value;

            var attack = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("0e06bc3d-2ce7-4c96-bf7c-8c301a1c3de4")].Value;
            pressureDropControl.SetDataDiagrammGeneric(flow, width, (int)height, depth, nozzle, attack);

            return pressureDropControl.GetChartImage(System.Drawing.Imaging.ImageFormat.Png);
        }
        #endregion

        #region Define Layout

        /// <summary>
        /// Computes positions and sizes in report units and adds them as variables. Tables stack
        /// below a heading line whose vertical position depends on the size of the options table.
        /// The notes and acoustic tables are placed from the input and result row counts.
        /// </summary>
        protected override void DefineLayout(ListLabel LL, bool WizardDataAvailable)
        {
            double colGraphHeight = 64;
            double colGraphWidth = 48;
            double headLineHeight = 5;

            //Additionals
            const double MIN_LENGTH_OF_ENLARGE_NOTE = 15;
            double ocTableHeight;
            double rect1Top;
            double part1Top;
            double part2Top;
            double part3Top;
            double part4Top;

            //calculate Variables-------------------------------------------------------------------------------

            LL.Variables.Add("UEnlargeCeiling", MIN_LENGTH_OF_ENLARGE_NOTE);

            // Grows by 3.4 per options row beyond a floor of -17. Eight rows give 27.2 - 44 =
            // -16.8, while five rows give -27, which is raised to -17. With the floor the heading
            // starts at 68.
            ocTableHeight =
                new List<double> { -17, 3.4 * m_dtOCOptionsTable.Rows.Count - 27 - 17 }
                    .Max();

            LL.Variables.Add("UOCTableHeight", ocTableHeight);

            rect1Top = ocTableHeight + 85;
            part1Top = rect1Top + 2;
            part2Top = part1Top;
            part3Top = part2Top;
            part4Top = part3Top;

            // UPart1_Top gets rect1Top, while the other three all get rect1Top + 2 because
            // part2Top to part4Top are copies of part1Top.
            LL.Variables.Add("UPart1_Top", rect1Top);
            LL.Variables.Add("UPart2_Top", part1Top);
            LL.Variables.Add("UPart3_Top", part2Top);
            LL.Variables.Add("UPart4_Top", part3Top);

            //-------------------------------------------------------------
            //Gitter picture

            LL.Variables.Add("Picture_0.Show", true);

            // 64 * 1.5 = 96. The value serves as the width of the picture titles and of the notes
            // table.
            int drawingPictureHeight = (int)Math.Round(colGraphHeight * 1.5);
            var drawingWidth = 96;
            var drawingHeight = 72;
            var headingTop = rect1Top;
            var pictureTop = headingTop + headLineHeight;

            LL.Variables.Add("Picture_1Titel.Left", 97);
            LL.Variables.Add("Picture_1Titel.Top", headingTop);
            LL.Variables.Add("Picture_1Titel.Width", drawingPictureHeight);
            LL.Variables.Add("Picture_1Titel.Height", headLineHeight);

            //
            LL.Variables.Add("Picture_1.Left", 97);
            LL.Variables.Add("Picture_1.Top", pictureTop);
            //
            LL.Variables.Add("Picture_3Titel.Left", 97);
            // Picture 3's title sits below picture 1's area at headingTop + 5 + 72, and the
            // picture itself one heading line lower.
            LL.Variables.Add("Picture_3Titel.Top", headingTop + headLineHeight + drawingHeight);

            LL.Variables.Add("Picture_3Titel.Width", drawingPictureHeight);
            LL.Variables.Add("Picture_3Titel.Height", headLineHeight);

            LL.Variables.Add("Picture_3.Top", headingTop + (2 * headLineHeight) + drawingHeight);
            LL.Variables.Add("Picture_3.Left", 97);
            LL.Variables.Add("Picture_3.Width", drawingWidth);
            LL.Variables.Add("Picture_3.Height", drawingHeight);

            //--------------------------------------------------------------



            LL.Variables.Add("DataTable0.Show", true);

            // Counts the relevant inputs plus one row, at 0.95 rows each, and adds a row when
            // there is more than one strategy. With 10 inputs this gives 11 * 0.95 = 10.45, so the
            // table is 10.45 * 4.8 + 5 = 55.16 high before wrap lines.
            double inputRowsNumber = ((_Data.Business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Always)).Count + 1) * 0.95;

            if (_Data.Business.Strategies.Count > 1)
            {
                inputRowsNumber += 1;
            }

            // Each input name longer than 30 characters after translation, and the strategy name
            // under the same rule, is expected to wrap. Each one adds 3.5 to the height.
            var extraLongInpNameItemNo = ((_Data.Business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Always))
                                                                            .Count(p => string.Format("{0}", _TranslationService.Translate(p.Name)).Length > 30)) 
                                        + (string.Format("{0}", _TranslationService.Translate(_Data.Business.CurrentStrategyName)).Length > 30 ? 1 : 0);

            var extraLinesForWrappingLongNames = ((double)extraLongInpNameItemNo * 3.5);
            LL.Variables.Add("DataTable0.Left", 17);
            LL.Variables.Add("DataTable0.Top", headingTop);
            LL.Variables.Add("DataTable0.Width", colGraphHeight + 10);
            LL.Variables.Add("DataTable0.Height", (inputRowsNumber * 4.8) + headLineHeight + extraLinesForWrappingLongNames);
            LL.Variables.Add("DataTable0.ShowGrid", inputTableAvailable);
            LL.Variables.Add("DataTable0.HeaderShow", inputTableAvailable);
            LL.Variables.Add("DataTable0.HeaderAlign", 0);
            LL.Variables.Add("DataTable0.HeaderWidth", 172);
            LL.Variables.Add("DataTable0.NameWidth", 58);
            LL.Variables.Add("DataTable0.NameShow", true);
            LL.Variables.Add("DataTable0.ValueWidth", 30);
            LL.Variables.Add("DataTable0.ValueShow", true);

            //----------------------------------------------------
            //Result First Data Table
            //----------------------------------------------------


            var outputResultTech = _Data.Business.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.Always);
            // A result whose value text exceeds 20 characters or whose name and symbol exceed 40
            // characters counts as an extra row.
            var extraLongResultNameItemNo = outputResultTech.Count(p => (string.Format("{0} {1}", p.DisplayValue, p.DisplayUnit).Length > 20) || string.Format("{0} {1}", _TranslationService.Translate(p.Name), p.Symbol).Length > 40);
            // Mirrors the blank row and heading row per set that CreateResultDataTable adds for
            // these series ids.
            var setHeadingRows = (_Data.OrderCode.SerieId == 1427 || _Data.OrderCode.SerieId == 1428 ||
                    _Data.OrderCode.SerieId == 1429 || _Data.OrderCode.SerieId == 1430 ||
                    _Data.OrderCode.SerieId == 1431 || _Data.OrderCode.SerieId == 1432)
                ? 2 * _Data.Business.TechnicalPropertySetsOutput.Count() : 0;
            var resultsHeadCount = ((double)outputResultTech.Count + extraLongResultNameItemNo + setHeadingRows) * 0.95;

            LL.Variables.Add("ResultFirstTable.Show", true);
            LL.Variables.Add("ResultFirstTable.ShowGrid", false);
            LL.Variables.Add("ResultFirstTable.Left", 17);
            // Placed directly below the input table, using the same height expression as
            // DataTable0.Height.
            LL.Variables.Add("ResultFirstTable.Top", headingTop + (inputRowsNumber * 4.8) + headLineHeight + extraLinesForWrappingLongNames);
            LL.Variables.Add("ResultFirstTable.Width", 172);
            LL.Variables.Add("ResultFirstTable.Height",
                (resultsHeadCount * 4.8) + headLineHeight);
            LL.Variables.Add("ResultFirstTable.NameWidth", 53);
            LL.Variables.Add("ResultFirstTable.par1Width", 30);
            LL.Variables.Add("ResultFirstTable.par1Show", true);
            LL.Variables.Add("ResultFirstTable.par2Width", 23);
            LL.Variables.Add("ResultFirstTable.par2Show", true);
            LL.Variables.Add("ResultFirstTable.par3Show", true);
            LL.Variables.Add("ResultFirstTable.HeaderShow", resultTableAvailable);
            LL.Variables.Add("ResultFirstTable.HeaderAlign", 0);
            LL.Variables.Add("ResultFirstTable.HeaderWidth", colGraphHeight + 10);
            //---------------------------------------------------


            LL.Variables.Add("DataTable4.Show", false);
            LL.Variables.Add("DataTable4.Left", 112);
            LL.Variables.Add("DataTable4.Top", Math.Max(inputRowsNumber + resultsHeadCount + 10, headingTop + headLineHeight + 60 + 20));
            LL.Variables.Add("DataTable4.Width", colGraphHeight);
            LL.Variables.Add("DataTable4.Height", 30);
            LL.Variables.Add("DataTable4.ShowGrid", true);
            LL.Variables.Add("DataTable4.HeaderShow", true);
            LL.Variables.Add("DataTable4.HeaderAlign", 1);
            LL.Variables.Add("DataTable4.HeaderWidth", colGraphHeight + 7);
            LL.Variables.Add("DataTable4.NameWidth", 10);
            LL.Variables.Add("DataTable4.NameShow", true);
            LL.Variables.Add("DataTable4.ValueWidth", 8);
            LL.Variables.Add("DataTable4.ValueShow", true);
            LL.Variables.Add("DataTable4.LwaColumnWidth", 31);

            LL.Variables.Add("Specification.Show", _Data.HasSpecificationText());
            LL.Variables.Add("Specification.Left", 17);


            LL.Variables.Add("layout.Show", false);
            LL.Variables.Add("layout.Align", 0);
            LL.Variables.Add("layout.Left", 17);
            LL.Variables.Add("layout.Top", 0);
            LL.Variables.Add("layout.Width", 0);
            LL.Variables.Add("layout.Height", 0);

            LL.Variables.Add("layoutValues.Show", true);
            LL.Variables.Add("layoutValues.Left", 17);
            // Below both tables, estimated at 4.5 per row plus 10.
            LL.Variables.Add("layoutValues.Top", part2Top + ((inputRowsNumber + resultsHeadCount) * 4.5) + 10);
            LL.Variables.Add("layoutValues.Width", 194);


            //Note Section
            DataTable dtNote = CreateDataTable(LL, false);
            // One row means only the placeholder is present, so the height is 0. Otherwise each
            // row takes 7.5, placeholder included, so three notes give 4 * 7.5 = 30.
            double noteTableHeight = (dtNote.Rows.Count == 1) ? 0 : dtNote.Rows.Count * 7.5;

            LL.Variables.Add("DataTable1.Show", dtNote.Rows.Count > 1);
            LL.Variables.Add("DataTable1.Left", 97);
            // The larger of the summed row counts plus 10 and a fixed offset of 70 below the
            // heading line.
            LL.Variables.Add("DataTable1.Top", Math.Max(inputRowsNumber + resultsHeadCount + 10, headingTop + headLineHeight + 60 + 10));
            LL.Variables.Add("DataTable1.Width", drawingPictureHeight);
            LL.Variables.Add("DataTable1.Height", noteTableHeight);
            LL.Variables.Add("DataTable1.ShowGrid", false);
            LL.Variables.Add("DataTable1.HeaderShow", dtNote.Rows.Count > 1);
            LL.Variables.Add("DataTable1.HeaderAlign", 0);
            LL.Variables.Add("DataTable1.HeaderWidth", 50);
            int newWidth = 25;
            LL.Variables.Add("DataTable1.NameWidth", newWidth);
            LL.Variables.Add("DataTable1.NameShow", dtNote.Rows.Count > 1);
            LL.Variables.Add("DataTable1.ValueWidth", drawingPictureHeight - newWidth);
            LL.Variables.Add("DataTable1.ValueShow", dtNote.Rows.Count > 1);

            LL.Variables.Add("DataTableGeneric.Show", genericTableAvailable);
            LL.Variables.Add("DataTableGeneric.Left", 112);
            // The same placement as the notes table but with the larger offsets, shifted down by
            // the notes table's height so that the two do not overlap.
            LL.Variables.Add("DataTableGeneric.Top", Math.Max(inputRowsNumber + resultsHeadCount + 10 + noteTableHeight, headingTop + headLineHeight + 60 + 20 + noteTableHeight));
            // 5.2 per row plus 10. The row count includes the header row that
            // CreateDataTableGeneric adds.
            LL.Variables.Add("DataTableGeneric.Height", (_RowNumber * 5.2) + 10);
            LL.Variables.Add("DataTableGeneric.ShowGrid", false);
            LL.Variables.Add("DataTableGeneric.HeaderShow", genericTableAvailable);
            LL.Variables.Add("DataTableGeneric.HeaderAlign", 1);
            var acousticHeaderStr = _TranslationService.Translate("Acoustic results");
            LL.Variables.Add("DataTableGeneric.Header", genericTableAvailable ? acousticHeaderStr : string.Empty);
            var font = new System.Drawing.Font("Arial", 8);
            // The header width follows the measured pixel width of the translated title, scaled
            // the same way as the value columns.
            double currentDataHeadWidth = EvaluateStringWidth(acousticHeaderStr, font);
            font.Dispose();
            LL.Variables.Add("DataTableGeneric.HeaderWidth", currentDataHeadWidth / 3.5);

            LL.Variables.Add("DataTableGeneric.NameWidth", 10);
            LL.Variables.Add("DataTableGeneric.NameShow", genericTableAvailable);
            LL.Variables.Add("DataTableGeneric.ValueWidth", 8);
            LL.Variables.Add("DataTableGeneric.ValueShow", genericTableAvailable);

            // Uses the widths in _WidthPerColumn, which stay at zero unless CreateDataTableGeneric
            // has already run.
            DesignGenericTable(LL);

            LL.Variables.Add("Picture_2Titel.Show", false);
            LL.Variables.Add("Picture_2Titel.Left", 17);
            LL.Variables.Add("Picture_2Titel.Top", part3Top);
            LL.Variables.Add("Picture_2Titel.Width", colGraphHeight);
            LL.Variables.Add("Picture_2Titel.Height", headLineHeight);

            LL.Variables.Add("Picture_2.Left", 17);
            LL.Variables.Add("Picture_2.Top", part3Top + headLineHeight - 2);
            LL.Variables.Add("Picture_2.Width", colGraphHeight);
            LL.Variables.Add("Picture_2.Height", colGraphWidth);
            LL.Variables.Add("Picture_2.DrawBitmap", false);

            LL.Variables.Add("Acoustics_Titel.Show", false);
            LL.Variables.Add("Acoustics_Titel.Left", 112);
            LL.Variables.Add("Acoustics_Titel.Top", headingTop);
            LL.Variables.Add("Acoustics_Titel.Width", colGraphHeight);
            LL.Variables.Add("Acoustics_Titel.Height", headLineHeight);

            LL.Variables.Add("DataTable2.Show", false);
            LL.Variables.Add("DataTable2.Left", 17);
            LL.Variables.Add("DataTable2.Top", part4Top);
            LL.Variables.Add("DataTable2.Width", colGraphHeight);
            LL.Variables.Add("DataTable2.Height", 30);
            LL.Variables.Add("DataTable2.ShowGrid", false);
            LL.Variables.Add("DataTable2.HeaderShow", false);
            LL.Variables.Add("DataTable2.HeaderAlign", 0);
            LL.Variables.Add("DataTable2.HeaderWidth", colGraphHeight);
            LL.Variables.Add("DataTable2.NameWidth", 48);
            LL.Variables.Add("DataTable2.NameShow", false);
            LL.Variables.Add("DataTable2.ValueWidth", 30);
            LL.Variables.Add("DataTable2.ValueShow", false);
            LL.Variables.Add("DataTableFirst.Show", false);

            LL.Variables.Add("DataTable3.Show", false);
            LL.Variables.Add("DataTable3.Left", 112);
            LL.Variables.Add("DataTable3.Top", part3Top + headLineHeight + 2);
            LL.Variables.Add("DataTable3.Width", colGraphHeight);
            LL.Variables.Add("DataTable3.Height", 45);
            LL.Variables.Add("DataTable3.ShowGrid", false);
            LL.Variables.Add("DataTable3.HeaderShow", false);
            LL.Variables.Add("DataTable3.HeaderAlign", 0);
            LL.Variables.Add("DataTable3.HeaderWidth", colGraphHeight);
            LL.Variables.Add("DataTable3.NameWidth", 48);
            LL.Variables.Add("DataTable3.NameShow", true);
            LL.Variables.Add("DataTable3.ValueWidth", 30);
            LL.Variables.Add("DataTable3.ValueShow", true);


            //Second Result table

            LL.Variables.Add("ResultSecondTable.Show", false);
            LL.Variables.Add("ResultSecondTable.ShowGrid", true);
            LL.Variables.Add("ResultSecondTable.Left", 18);
            LL.Variables.Add("ResultSecondTable.Top",
                part3Top + 25 + headLineHeight - 2 + (int)Math.Round(colGraphWidth * 1.5) + 5);
            LL.Variables.Add("ResultSecondTable.Width", 175);
            LL.Variables.Add("ResultSecondTable.NameShow", false);
            LL.Variables.Add("ResultSecondTable.NameWidth", 0);

            // Header variables are added for indexes 1 to 9, but the par variables only for 1 to 8
            // because index 9 skips them.
            for (int i = 1; i <= 9; i++)
            {
                LL.Variables.Add(string.Format("ResultSecondTable.Header{0}", i), "");
                LL.Variables.Add(string.Format("ResultSecondTable.Header{0}Width", i), 0);
                LL.Variables.Add(string.Format("ResultSecondTable.Header{0}Show", i), false);

                if (i >= 9)
                {
                    continue;
                }
                LL.Variables.Add(string.Format("ResultSecondTable.par{0}Width", i), 0);
                LL.Variables.Add(string.Format("ResultSecondTable.par{0}Show", i), false);
                LL.Variables.Add(string.Format("ResultSecondTable.par{0}Bold", i), false);
            }

            LL.Variables.Add("InfoText.Top", 0);
            LL.Variables.Add("IsPreliminarySite", false);
        }

        /// <summary>
        /// Chooses the report pictures from the series media. Picture_0 is the first image whose
        /// photo key is valid. Picture_1 is the first medium whose key contains "Report", and its
        /// text becomes the Picture_1 title. The logo path is built from the application startup
        /// folder.
        /// </summary>
        protected override void DefinePhotos(ListLabel LL, bool WizardDataAvailable)
        {
            base.DefinePhotos(LL, WizardDataAvailable);

            string pathLOGO = "";
            string pathPic0 = "";
            string pathPic1 = "";
            var prodData = (GenericProductData)this.DataObject;
            if (prodData != null)
            {
                IEnumerable<MediumLegacy> media = base.GetMedia(prodData.OrderCode.Serie);

                // Only image media with a non-blank large file and a photo key the product accepts
                // qualify.
                var mediaPictures = media.Where(m => m.Typ == (int)CYSADEX.Core.Model.Media.MediaType.Image &&
                                                     !string.IsNullOrWhiteSpace(m.FileLarge) &&
                                                     prodData.IsPhotoKeyValid(m.PhotoKey,
                                                     CYSADEX.Core.Model.Media.MediaType.Image));
                if (mediaPictures.Count() > 0)
                {
                    pathPic0 = mediaPictures.First().FileLarge.ToLowerInvariant();
                }

                var mediaOtherPictures =
                    media.Where(m => m.PhotoKey.Contains("Report") &&
                                     !string.IsNullOrWhiteSpace(m.FileLarge) &&
                                     prodData.IsPhotoKeyValid(m.PhotoKey.Replace("Report:", ""), (CYSADEX.Core.Model.Media.MediaType)m.Typ));
                if (mediaOtherPictures.Count() > 0)
                {
                    pathPic1 = mediaOtherPictures.First().FileLarge.ToLowerInvariant();
                    picture1Title = mediaOtherPictures.First().Text;
                }

                pathLOGO = Path.Combine(ServiceLocator.Current.GetInstance<IEnvironmentService>().ApplicationStartupPath.FullName, @"Data\LOGO.wmf");
                // Both paths are resolved through the base helper even when no medium matched and
                // the path is still empty.
                pathPic0 = base.GetMediaPathLegacy(pathPic0);
                pathPic1 = base.GetMediaPathLegacy(pathPic1);

               

                LL.Variables.Add("LogoPath", pathLOGO);

                LL.Variables.Add("Picture_0.Path", pathPic0);
                LL.Variables.Add("Picture_1.Path", pathPic1);
                // Picture 1 and its title are shown only when a report medium was found and the
                // resolved path is not empty.
                LL.Variables.Add("Picture_1.Show", !string.IsNullOrEmpty(pathPic1));
                LL.Variables.Add("Picture_1Titel.Show", !string.IsNullOrEmpty(pathPic1));
            }
        }


        #endregion
    }
}
