/*
 * Builds the tables, variables and layout positions that a ListLabel report uses to print one
 * generic product from its technical property sets. The Create*DataTable overrides turn
 * report-relevant properties into rows, formatting names and symbols with FormatSubScript and then
 * ConvertToRTF. While doing so they set the availability flags, the generic-table column widths
 * and its row count, which DefineLayout and DesignGenericTable later read; until those methods
 * have run, the flags stay false and the sizes stay zero. DefineVariables sets headers and picks
 * at most one drawing or diagram per branch for the Picture_3 slot, depending on product type,
 * series and strategy. DefinePhotos resolves picture paths and records the title that
 * DefineVariables prints above Picture_1.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using evrilix.ListLabel23;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.FilterExt;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.Silencers.Data;
using CommonServiceLocator;
using System.Drawing;
using System.Windows.Forms;
using CYSADEX.Core.Forms.Controls.AirjetDiagram;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using System.Data;
using CYSADEX.Core;
using CYSADEX.Core.Settings;
using System.Drawing.Imaging;
using CYSADEX.Core.Services;
using System.IO;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    public class GenericProductDataReport : ProductDataDetailReportBase
    {
        /// <summary>
        /// The product being printed; its Business property sets, OrderCode, Info and SerieId feed
        /// every table and variable built here.
        /// </summary>
        private GenericProductData _Data;

        private ITranslatingService _TranslationService;

        /// <summary>
        /// Sixteen slots: index 0 is the identifier column, and 1..15 match the Column1..Column15
        /// widths that DesignGenericTable publishes. The table columns are named Col0..ColF in
        /// hexadecimal, which also gives sixteen.
        /// </summary>
        private double[] _WidthPerColumn;

        /// <summary>
        /// Set by CreateDataTableGeneric to the number of header columns, counting the identifier
        /// column.
        /// </summary>
        private int _ColumnNumber;

        /// <summary>
        /// Row count of the generic acoustic table, including its header row; DefineLayout turns it
        /// into a height of 5.2 per row plus 10.
        /// </summary>
        private int _RowNumber;

        /// <summary>
        /// Set once CreateInputDataTable writes a property row; DefineLayout uses it to show the
        /// input table's grid and header.
        /// </summary>
        private bool inputTableAvailable;

        /// <summary>
        /// Set once CreateResultDataTable writes a property row; drives the result table header in
        /// DefineLayout.
        /// </summary>
        private bool resultTableAvailable;

        /// <summary>
        /// Set once CreateDataTableGeneric writes a header or set row; DefineLayout shows the
        /// acoustic table and its header only when this is true.
        /// </summary>
        private bool genericTableAvailable;
        /// <summary>
        /// Text of the report medium chosen in DefinePhotos; while it stays empty, DefineVariables
        /// titles Picture_1 with the translated "Side view".
        /// </summary>
        private string picture1Title = string.Empty;
        /// <summary>
        /// Matches a trailing _25, _50 or _75 on an acoustic symbol, so for example "Lw_50" becomes
        /// "Lw" in the generic table header.
        /// </summary>
        private static string toRemovePattern = @"_(25|50|75)$";
        /// <summary>
        /// For these series, numeric display values are looked up in the property's value list and
        /// translated before printing, and validation messages are split over two lines.
        /// </summary>
        private static readonly HashSet<int> SeriesUsingPropertyValues = new HashSet<int>
        {
            1700,
            1654,
            1746
        };
        /// <summary>
        /// For these series, each output set with report-relevant properties gets a blank spacer
        /// row and a heading row in the result table; DefineLayout counts those two rows per set
        /// when sizing the table.
        /// </summary>
        private static readonly HashSet<int> DecentralizedVentilationSeries = new HashSet<int>{
            1427,
            1428,
            1429,
            1430,
            1431,
            1432 };

        public override IProductData DataObject => this._Data;

        /// <summary>
        /// Both counters start at zero and the width array at all zeros; CreateDataTableGeneric
        /// fills them in.
        /// </summary>
        public GenericProductDataReport(GenericProductData data, ISettingsService settingsService, ITranslatingService translationService)
            : base(settingsService, translationService)
        {
            this._TranslationService = translationService;
            this._Data = data;
            this._WidthPerColumn = new double[16];
            this._ColumnNumber = 0;
            this._RowNumber = 0;
        }

        /// <summary>
        /// Returns the product data's own options table and ignores target, so the report and other
        /// targets get the same table.
        /// </summary>
        protected override DataTable CreateOptionsTable(EOptionTableTarget target = EOptionTableTarget.REPORT)
        {
            return ((CYSADEX.Core.ProductData.Services.AbstractProductData)this._Data).CreateOptionsTable();
        }

        /// <summary>
        /// Fills the result table from the output property sets: one row per report-relevant
        /// property, with the RTF name and symbol in Name and the value, unit and note marker in
        /// par1, while par2, par3 and Dim stay empty. A blank row is always added first, so the
        /// table never ends up without rows.
        /// </summary>
        protected override DataTable CreateResultDataTable(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateResultDataTable(LL, WizardDataAvailable);
            DataRow dataRow = dataTable.NewRow();
            dataTable.Rows.Add(dataRow);
            foreach (ITechnicalPropertySet item in this._Data.Business.TechnicalPropertySetsOutput)
            {
                // Only the count of this list is used, to decide whether the set gets a heading;
                // the loop below still checks relevance for each property on its own.
                List<ITechnicalProperty> source = (from x in item.Properties
                                                   where TechnicalPropertyRelevanceHelper.IsRelevant(x.Relevance, TechnicalPropertyRelevance.Report)
                                                   select x).ToList();
                // The heading is written only when the set has at least one report-relevant
                // property and the series is decentralized ventilation. The first new row is an
                // empty spacer; the second carries the translated set name with blank value cells.
                if (((source != null) ? new int?(source.Count) : null) > 0 && DecentralizedVentilationSeries.Contains(this._Data.OrderCode.SerieId))
                {
                    dataRow = dataTable.NewRow();
                    dataTable.Rows.Add(dataRow);
                    dataRow = dataTable.NewRow();
                    dataRow["Name"] = ConvertToRTF($"{FormatSubScript(_TranslationService.Translate(item.Name))}");
                    dataRow["par1"] = string.Empty;
                    dataRow["par2"] = string.Empty;
                    dataRow["par3"] = string.Empty;
                    dataRow["Dim"] = string.Empty;
                    dataRow["isFirstTable"] = true;
                    dataTable.Rows.Add(dataRow);
                }


                foreach (ITechnicalProperty property in item.Properties)
                {
                    string text = string.Empty;

                    if (TechnicalPropertyRelevanceHelper.IsRelevant(property.Relevance, TechnicalPropertyRelevance.Report))
                    {
                        // A validation result type other than 0 appends " *)", which refers to the
                        // notes table whose header DefineVariables builds as "Notes *)".
                        if (property.ValidateProperty("Value").Type != 0)
                        {
                            text = " *)";
                        }

                        string text2 = property.DisplayValue;

                        // Here DisplayValue is treated as a key into the property's value list.
                        // For example, a DisplayValue of "2" with an entry keyed 2 prints that
                        // entry's translated text with every space removed. A non-numeric value,
                        // or a lookup that yields no text, keeps the raw DisplayValue.
                        if (SeriesUsingPropertyValues.Contains(_Data.OrderCode.SerieId) && property.Values != null && property.Values.Count > 0)
                        {
                            var requiredKey = double.TryParse(property.DisplayValue, out double displayValueKey) ? property.Values.FirstOrDefault(x => x.Key == displayValueKey).Value : null;
                            text2 = string.IsNullOrEmpty(requiredKey) ? property.DisplayValue : this._TranslationService.Translate(requiredKey).Replace(" ", string.Empty);
                            // A property whose looked-up text reads "0" gets no row at all, and it
                            // does not set resultTableAvailable.
                            if (text2.Equals("0"))
                            {
                                continue;
                            }
                        }

                        dataRow = dataTable.NewRow();
                        // FormatSubScript runs before ConvertToRTF so that the RTF control words
                        // it inserts survive the conversion, which restores their backslashes.
                        dataRow["Name"] = ConvertToRTF($"{FormatSubScript(_TranslationService.Translate(property.Name))} {FormatSubScript(property.Symbol)}");
                        dataRow["par1"] = $"{text2} {property.DisplayUnit} {text}";
                        dataRow["par2"] = string.Empty;
                        dataRow["par3"] = string.Empty;
                        dataRow["Dim"] = string.Empty;
                        dataRow["isFirstTable"] = true;
                        dataTable.Rows.Add(dataRow);
                        resultTableAvailable = true;
                    }
                }
            }

            if (dataTable.Rows.Count == 0)
            {
                dataTable.Rows.Add(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, true);
            }

            return dataTable;
        }

        /// <summary>
        /// Converts the markup used in names and symbols into inline RTF control words:
        /// backslash-delimited and brace-delimited subscripts, bracketed subscripts, a few Greek
        /// letters and line breaks. Null or whitespace input is returned unchanged.
        /// </summary>
        private string FormatSubScript(string Symbol)
        {
            if (string.IsNullOrWhiteSpace(Symbol))
            {
                return Symbol;
            }

            // Backslashes delimit subscript text. "L\WA" splits into ["L","WA"] and becomes
            // "L{WA}". "a\b\c" splits into ["a","b","c"]; the first pair gives "a{b}", and because
            // the upper bound 2 is even, the lone last part "c" is appended, giving "a{b}c".
            if (Symbol.Contains("\\"))
            {
                string[] array = Symbol.Split('\\');
                Symbol = "";
                for (int i = 0; i < array.Length; i++)
                {
                    // Each even-indexed part is paired with the part that follows it, and that
                    // following part is put in braces; odd-indexed parts are only ever consumed as
                    // the second half of a pair.
                    if (i % 2 == 0 && array.GetUpperBound(0) > i)
                    {
                        Symbol = Symbol + array[i] + "{" + array[i + 1] + "}";
                    }
                }

                // An even upper bound means an odd number of parts, so the last part has no
                // partner and is appended as plain text.
                if (array.GetUpperBound(0) % 2 == 0)
                {
                    Symbol += array[array.GetUpperBound(0)];
                }
            }

            if (Symbol.Contains("{"))
            {
                // Braces become \sub and \nosupersub. The trailing space ends the RTF control
                // word, so "L{WA}" becomes "L\sub WA\nosupersub ". This must happen before
                // ConvertToRTF, which would otherwise escape the braces as literal text.
                Symbol = Symbol.Replace("{", "\\sub ");
            }

            if (Symbol.Contains("}") || Symbol.Contains("]"))
            {
                Symbol = Symbol.Replace("}", "\\nosupersub ");
            }

            if (Symbol.Contains("?"))
            {
                Symbol = Symbol.Replace("?", "Δ");
            }

            if (Symbol.Contains("Δ"))
            {
                // RTF Unicode escape: the decimal code point of Δ, followed by "?" as the fallback
                // character for readers that cannot show it. The ζ and φ steps below follow the
                // same rule.
                Symbol = Symbol.Replace("Δ", @"\u916?");
            }

            if (Symbol.Contains("ζ"))
            {
                Symbol = Symbol.Replace("ζ", @"\u950?");
            }

            if (Symbol.Contains("φ"))
            {
                Symbol = Symbol.Replace("φ", @"\u966?");
            }

            if (Symbol.Contains("["))
            {
                // An opening square bracket starts a subscript and keeps the bracket visible.
                Symbol = Symbol.Replace("[", "\\sub [");
            }

            if (Symbol.Contains("]"))
            {
                Symbol = Symbol.Replace("]", "]\\nosupersub\\dn0\\up0\\f0\\fs16 ");
            }

            if (Symbol.Contains("\r\n"))
            {
                // Windows line breaks become the RTF \line control word; CreateDataTableGeneric
                // relies on this for its two-line headers.
                Symbol = Symbol.Replace("\r\n", "\\line");
            }

            return Symbol;
        }

        /// <summary>
        /// Builds the notes table: a blank first row, then one row per report-relevant property
        /// whose validation fails, holding the RTF name and symbol, the message and an empty third
        /// cell. Union drops a set only when the same set object appears in both the input and the
        /// output lists. DefineLayout also calls this method and treats a single row as "no notes".
        /// </summary>
        protected override DataTable CreateDataTable(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateDataTable(LL, WizardDataAvailable);
            dataTable.Rows.Add(string.Empty, string.Empty, string.Empty);
            foreach (ITechnicalPropertySet item in Enumerable.Union(_Data.Business.TechnicalPropertySetsInput, _Data.Business.TechnicalPropertySetsOutput))
            {
                foreach (ITechnicalProperty property in item.Properties)
                {
                    if (TechnicalPropertyRelevanceHelper.IsRelevant(property.Relevance, TechnicalPropertyRelevance.Report))
                    {
                        ValidationResult validationResult = property.ValidateProperty("Value");
                        if (validationResult.Type != 0)
                        {
                            string text = $"{FormatSubScript(_TranslationService.Translate(property.Name))} {FormatSubScript(property.Symbol)} ";
                            string text2 = ConvertToRTF(text);
                            var text4 = AddLineBreakToMessageIfNeedd(validationResult);

                            dataTable.Rows.Add(text2, text4, string.Empty);
                        }
                    }
                }
            }

            return dataTable;
        }




        /// <summary>
        /// Returns the message unchanged unless the series is in SeriesUsingPropertyValues and the
        /// message is not blank.
        /// </summary>
        private string AddLineBreakToMessageIfNeedd(ValidationResult validationResult)
        {
            var validationMessage = validationResult.Message;
            if (SeriesUsingPropertyValues.Contains(this._Data.OrderCode.SerieId) && !string.IsNullOrWhiteSpace(validationMessage))
            {
                validationMessage = InsertLineBreakNearMiddle(validationMessage);
            }

            return validationMessage;
        }

        /// <summary>
        /// Replaces the space closest to the middle with a newline, preferring the later space on a
        /// tie. For "Value too high" (length 14, mid 7), the forward space is at 9 and the backward
        /// space at 5, both 2 away, so the result is "Value too" and "high" on two lines. Text
        /// without any space comes back unchanged.
        /// </summary>
        private static string InsertLineBreakNearMiddle(string text)
        {
            if (string.IsNullOrWhiteSpace(text))
            {
                return text;
            }

            int mid = text.Length / 2;

            int forwardSpace = text.IndexOf(' ', mid);
            // Because blank text returned early, mid is always a valid index, so both searches can
            // start from it.
            int backwardSpace = text.LastIndexOf(' ', mid);

            int index;
            if (forwardSpace < 0) index = backwardSpace;
            else if (backwardSpace < 0) index = forwardSpace;
            else index = (forwardSpace - mid) <= (mid - backwardSpace) ? forwardSpace : backwardSpace;


            if (index < 0)
            {
                return text; // no spaces, single long word
            }

            return text.Substring(0, index) + Environment.NewLine + text.Substring(index + 1);
        }

        /// <summary>
        /// Builds the input table from the input property sets. When the product has strategies,
        /// the translated strategy name goes in as a first row. Each report-relevant property then
        /// gets an RTF label in Parameter and its value and unit in Value.
        /// </summary>
        protected override DataTable CreateInputDataTable(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateInputDataTable(LL, WizardDataAvailable);
            if (_Data.Business.Strategies.Count > 0)
            {
                DataRow dataRow = dataTable.NewRow();
                dataRow["Parameter"] = ConvertToRTF($"{FormatSubScript(_TranslationService.Translate("Strategy"))}{FormatSubScript(": ")} {FormatSubScript(_TranslationService.Translate(_Data.Business.CurrentStrategyName))}");
                dataTable.Rows.Add(dataRow);
            }

            foreach (ITechnicalPropertySet item in _Data.Business.TechnicalPropertySetsInput)
            {
                foreach (ITechnicalProperty property in item.Properties)
                {
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(property.Relevance, TechnicalPropertyRelevance.Report))
                    {
                        continue;
                    }

                    string text = string.Empty;
                    if (property.ValidateProperty("Value").Type != 0)
                    {
                        text = " *)";
                    }

                    // A property with a value list prints without its symbol; one without a value
                    // list prints name, symbol and marker.
                    var isVizabilityEnabled = property.Values == null || property.Values.Count == 0;
                    DataRow dataRow = dataTable.NewRow();
                    var parameterValue = string.Empty;
                    if (isVizabilityEnabled)
                    {
                        parameterValue = $"{FormatSubScript(_TranslationService.Translate(property.Name))} {FormatSubScript(property.Symbol)} {text}";

                    }
                    else
                    {
                        parameterValue = $"{FormatSubScript(_TranslationService.Translate(property.Name))} {text}";
                    }

                    dataRow["Parameter"] = ConvertToRTF(parameterValue);
                    
                    // Same key lookup as in the result table, but applied to every series, with
                    // spaces kept and a null value list allowed. A non-numeric or unmatched value
                    // prints DisplayValue as is.
                    var requiredKey = double.TryParse(property.DisplayValue, out double displayValueKey) ? property.Values?.FirstOrDefault(x => x.Key == displayValueKey).Value : null;
                    var displayValue = string.IsNullOrEmpty(requiredKey) ? property.DisplayValue : this._TranslationService.Translate(requiredKey);
                    // A value longer than 15 characters is folded into the Parameter cell as
                    // "name: value", and that row's Value cell is left empty. For example, "Mode"
                    // with "Automatic operation" becomes "Mode: Automatic operation".
                    if (!string.IsNullOrEmpty(displayValue) && displayValue.Length > 15)
                    {
                        // Trailing spaces left over when the symbol or marker is empty are trimmed
                        // before the colon is added.
                        string parName = parameterValue.TrimEnd(' ');
                        string mergedValue = $"{parName}: {displayValue}";

                        dataRow.SetField("Parameter", mergedValue);
                        dataTable.Rows.Add(dataRow);
                    }
                    else
                    {
                        dataRow["Value"] = $"{displayValue} {property.DisplayUnit}";
                        dataTable.Rows.Add(dataRow);
                    }

                    inputTableAvailable = true;
                }
            }

            if (dataTable.Rows.Count == 0)
            {
                // With no base rows, no strategy and no relevant inputs, a two-cell empty row
                // still gives the report one row.
                dataTable.Rows.Add(string.Empty, string.Empty);
            }

            return dataTable;
        }
        public string ConvertToRTF(string text)
        {
            using (System.Drawing.Font rtfFont = new System.Drawing.Font("Arial", 8f))
            using (RichTextBox t = new RichTextBox
            {
                Text = text,
                Font = rtfFont
            })
            {
                return t.Rtf.Replace("\\\\", "\\");
            }
        }

        /// <summary>
        /// Adds one empty four-cell row; DataRowCollection.Add throws if the values outnumber the
        /// table's columns, so the cell count has to match the base table. The XCube overrides
        /// below follow the same pattern with their own cell counts.
        /// </summary>
        protected override DataTable CreateDataTableFirst(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateDataTableFirst(LL, WizardDataAvailable);
            dataTable.Rows.Add("", "", "", "");
            return dataTable;
        }

        protected override DataTable CreateAcousticsOctaveTable()
        {
            return base.CreateAcousticsOctaveTable();
        }

        /// <summary>
        /// Builds the acoustic results table. The first row is a header taken from the first
        /// acoustic set, with column 0 left for the identifier and one column per report-relevant
        /// property showing symbol and unit. Every acoustic set then adds a row with its name and
        /// its property values. Column widths are recorded in _WidthPerColumn and the final row
        /// count in _RowNumber.
        /// </summary>
        protected override DataTable CreateDataTableGeneric()
        {
            DataTable dataTable = base.CreateDataTableGeneric();
            System.Drawing.Font font = new System.Drawing.Font("Arial", 8f);
            DataRow dataRow = dataTable.NewRow();
            if (_Data.Business.TechnicalPropertySetsOutputAcoustic.Count > 0)
            {
                int num = -1;
                ITechnicalPropertySet first = _Data.Business.TechnicalPropertySetsOutputAcoustic.First();
                foreach (ITechnicalProperty property in first.Properties)
                {
                    if (!TechnicalPropertyRelevanceHelper.IsRelevant(property.Relevance, TechnicalPropertyRelevance.Report))
                    {
                        continue;
                    }

                    string symbol = property.Symbol;
                    // For series 1249 and 1246 only, the _25, _50 or _75 suffix is stripped from
                    // the symbol before it is measured and printed.
                    if (new[] { 1249, 1246 }.Contains(_Data.SerieId))
                    {
                        if (Regex.IsMatch(symbol, toRemovePattern))
                        {
                            symbol = Regex.Replace(symbol, toRemovePattern, string.Empty);
                        }
                    }

                    // num starts at -1, so the first relevant property brings it to 0. That branch
                    // reserves column 0 for the identifier and moves num to 1, so every property
                    // lands one column to the right.
                    num++;
                    double val = EvaluateStringWidth(symbol, font);
                    double val2 = EvaluateStringWidth(string.Format("[{0}]", property.DisplayUnit), font);
                    if (num == 0)
                    {
                        string inpString = _TranslationService.Translate("Identifier");
                        // "Col{0:X}" gives hexadecimal names, so column 10 is "ColA" and column 15
                        // is "ColF".
                        dataRow[string.Format("Col{0:X}", num)] = string.Empty;
                        // Pixel widths from EvaluateStringWidth are divided by 3.65 for the first
                        // column and by 3.5 for the others to scale them into report widths. The
                        // first-column width is widened later if a set name measures wider.
                        _WidthPerColumn[0] = EvaluateStringWidth(inpString, font) / 3.65;
                        num++;
                    }

                    // The header cell is the symbol, a line break, and the unit in brackets. An
                    // empty unit leaves "[]", which is removed. FormatSubScript then turns the
                    // line break into \line.
                    string text = _TranslationService.Translate(string.Format("{0}{1}    [{2}]", symbol, Environment.NewLine, property.DisplayUnit).Replace("[]", string.Empty));
                    dataRow[string.Format("Col{0:X}", num)] = ConvertToRTF(FormatSubScript(text));
                    // A column is as wide as the unit text, or the symbol plus 5 pixels, whichever
                    // is larger. For example, a 20 px symbol and a 30 px unit give max(30, 25) /
                    // 3.5 ≈ 8.57; DesignGenericTable then raises it to its minimum of 10.
                    _WidthPerColumn[num] = Math.Max(val2, val + 5.0) / 3.5;
                }

                dataTable.Rows.Add(dataRow);
                _ColumnNumber = num + 1;
                genericTableAvailable = true;
            }

            foreach (ITechnicalPropertySet item in _Data.Business.TechnicalPropertySetsOutputAcoustic)
            {
                dataRow = dataTable.NewRow();
                int num2 = 0;
                foreach (ITechnicalProperty property2 in item.Properties)
                {
                    // The set name goes into column 0 when the first property is reached, before
                    // its relevance is checked. Values therefore start at column 1 and follow the
                    // same order as the header columns, because the same relevance filter applies.
                    if (num2 == 0)
                    {
                        string text2 = _TranslationService.Translate(item.Name);
                        dataRow[string.Format("Col{0:X}", num2)] = text2;
                        double val3 = EvaluateStringWidth(text2, font);
                        _WidthPerColumn[0] = Math.Max(_WidthPerColumn[0], val3 / 3.65);
                        num2++;
                    }

                    if (TechnicalPropertyRelevanceHelper.IsRelevant(property2.Relevance, TechnicalPropertyRelevance.Report))
                    {
                        dataRow[string.Format("Col{0:X}", num2)] = property2.DisplayValue;
                        num2++;
                    }
                }

                dataTable.Rows.Add(dataRow);
                genericTableAvailable = true;
            }

            // Counts the header row plus one row per acoustic set; with a header and three sets,
            // DefineLayout gets a height of 4 × 5.2 + 10 = 30.8.
            _RowNumber = dataTable.Rows.Count;
            return dataTable;
        }

        protected override DataTable CreateDataTableXCube2(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateDataTableXCube2(LL, WizardDataAvailable);
            dataTable.Rows.Add("", "", "", "", false);
            return dataTable;
        }

        protected override DataTable CreateDataTableXCube3(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateDataTableXCube3(LL, WizardDataAvailable);
            dataTable.Rows.Add("", "", "", "");
            return dataTable;
        }

        protected override DataTable CreateDataTableXCube4(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateDataTableXCube4(LL, WizardDataAvailable);
            dataTable.Rows.Add("", "", "", "");
            return dataTable;
        }

        protected override DataTable CreateDataTableXCube5(ListLabel LL, bool WizardDataAvailable)
        {
            DataTable dataTable = base.CreateDataTableXCube5(LL, WizardDataAvailable);
            dataTable.Rows.Add("", "");
            return dataTable;
        }

        /// <summary>
        /// Returns the width, in pixels, of the string drawn with TextRenderer in a font of the
        /// same name and size; callers scale it down with their own divisors.
        /// </summary>
        private double EvaluateStringWidth(string inpString, System.Drawing.Font font)
        {
            using (System.Drawing.Font measureFont = new System.Drawing.Font(font.Name, (float)font.Size))
            {
                return TextRenderer.MeasureText(inpString, measureFont).Width;
            }
        }

        /// <summary>
        /// Publishes the generic table's widths to ListLabel: a fixed table width of 177, a project
        /// width of 24, the measured first-column width, and Column1..Column15 widths. Each of
        /// those fifteen widths is at least 10, so a measured 8.57, or an unused column left at 0,
        /// both print as 10.
        /// </summary>
        private void DesignGenericTable(ListLabel LL)
        {
            double val = 10.0;
            LL.Variables.Add("DataTableGeneric.Width", 177);
            LL.Variables.Add("Project.Width", 24);
            double result = 0.0;
            double.TryParse(LL.Core.LlGetVariableContents("DataTableGeneric.Width"), out result);
            LL.Variables.Add("DataTableGeneric.FirstColumnWidth", _WidthPerColumn[0]);
            for (int i = 1; i <= 15; i++)
            {
                string index = $"DataTableGeneric.Column{i}Width";
                LL.Variables.Add(index, (object)Math.Max(_WidthPerColumn[i], val));
            }
        }

        /// <summary>
        /// Sets report variables. For Splitter and Attenuator products it renders a silencer schema
        /// drawing into Picture_3. It then adds the standard headers and empty texts, and for
        /// matching filters, grille series or the air jet series it fills Picture_3 with the
        /// matching diagram instead. Finally it sets the Picture_1 title and marks the report as
        /// generic.
        /// </summary>
        protected override void DefineVariables(ListLabel LL, bool WizardDataAvailable)
        {
            if ((_Data as GenericProductData).OrderCode.ProductType.Equals("Splitter") || (_Data as GenericProductData).OrderCode.ProductType.Equals("Attenuator"))
            {
                SilencersSchemaDrawing silencersSchemaDrawing = new SilencersSchemaDrawing();
                float sheetmetalThikness = 1f;
                // The input and output rows read from the product info supply every dimension,
                // option and partition count of the drawing data below.
                PropertyValueInputRow inputRow = SilencersSchemaDrawingData.GetInputRow(_Data.Info);
                PropertyValueOutputRow outputRow = SilencersSchemaDrawingData.GetOutputRow(_Data.Info);
                SilencersSchemaDrawingData drawingData = new SilencersSchemaDrawingData
                {
                    OptionId = outputRow.OptionsId,
                    OptionName = outputRow.OptionsName,
                    OptionClassName = outputRow.OptionsClass,
                    OptionDescription = CommonOptionsData.GetOptionDescription(outputRow.OptionsId),
                    PartitionWidthInput = SilencersSchemaDrawingData.GetPartitionWidth(inputRow),
                    HousingWidthInput = SilencersSchemaDrawingData.GetHousingWidth(inputRow),
                    HousingHeightInput = SilencersSchemaDrawingData.GetHousingHeight(inputRow),
                    HousingLengthInput = SilencersSchemaDrawingData.GetHousingLength(inputRow),
                    NumberPartitionsOutput = SilencersSchemaDrawingData.GetNumberPartitions(outputRow),
                    NumberPartitionsSplit1Input = SilencersSchemaDrawingData.GetNumberPartitionsSplit1(outputRow),
                    NumberPartitionsSplit2Input = SilencersSchemaDrawingData.GetNumberPartitionsSplit2(outputRow),
                    SilencersTypeDesc = CommonStrategiesData.GetStrategyDescriptionById((_Data as GenericProductData).Info.StrategyId),
                    AttenuatorTypeDesc = CommonStrategiesData.GetStrategyDescriptionById((_Data as GenericProductData).Info.StrategyId),
                    Housing = CommonOptionsData.GetPropertyValue(outputRow.OptionsId, "SheetmetallermName"),
                    NumberSkr = SilencersSchemaDrawingData.GetNumberSKR(outputRow, inputRow),
                    NumberSSС = SilencersSchemaDrawingData.GetNumberSSL(outputRow),
                    ConnectionHeight = SilencersSchemaDrawingData.GetWidth(inputRow),
                    ConnectionWidth = SilencersSchemaDrawingData.GetHeight(inputRow),
                    FlangedText = silencersSchemaDrawing.ReturnDecodedText(SilencersSchemaDrawingData.GetFlangedText(outputRow.OptionsId))
                };
                sheetmetalThikness = outputRow.SheetMetalThickness;
                // An output partition count of 0 is replaced by the sum of the two split counts;
                // for example, splits of 2 and 3 give 5.
                if (drawingData.NumberPartitionsOutput == 0)
                {
                    drawingData.NumberPartitionsOutput = drawingData.NumberPartitionsSplit1Input + drawingData.NumberPartitionsSplit2Input;
                }

                drawingData.HousingHeightInputOutput = drawingData.HousingHeightInput;
                // For the three air baffle options, the housing width input is the baffle width,
                // and the drawn output width is computed from the partition count, the baffle
                // spacing, the baffle width and the sheet metal thickness.
                if (drawingData.OptionName == "AIR_BAFFLE_I" || drawingData.OptionName == "AIR_BAFFLE_II" || drawingData.OptionName == "AIR_BAFFLE_III")
                {
                    drawingData.HousingWidthInput = inputRow.BaffleWidth;
                    drawingData.HousingWidthInputOutput = SilencersArBaffleII.CalcOutputResult(drawingData.NumberPartitionsOutput, inputRow.BaffleSpace, (double)inputRow.BaffleWidth, outputRow.SheetMetalThickness);
                }

                // For baffle silencers, the baffle width becomes the maximum housing width, and
                // the width passed on is the housing width minus the track width. The partition
                // count is replaced by the sinus baffle count when the option supports sinus
                // baffles, a count is given and the option's output row uses them. When
                // SilencersBaffle.CheckWidth returns true for the computed and maximum widths, the
                // maximum width is drawn instead.
                if (drawingData.OptionName == "BAFFLE_SILENCER_I" || drawingData.OptionName == "BAFFLE_SILENCER_II")
                {
                    drawingData.MaxHousingWidthInput = inputRow.BaffleWidth;
                    int num = drawingData.HousingWidthInput - (int)inputRow.BaffleTrackWidth;
                    int count = drawingData.NumberPartitionsOutput;
                    if (SilencersResultRowTemp.SinusBafOpt(0, outputRow.OptionsId) && inputRow.SinusBaffleCount != null)
                    {
                        PropertyValueOutputRow outputRow2 = CommonOptionsData.GetOutputRow(outputRow.OptionsId);
                        if (outputRow2 != null && (bool)outputRow2.SinusBaffleUse)
                        {
                            count = inputRow.SinusBaffleCount.GetValueOrDefault(0);
                        }
                    }

                    drawingData.HousingWidthInputOutput = SilencersBaffle.GetHousingWidth(inputRow.BaffleTrackWidth, inputRow.BaffleRadialMode ?? false, num, count);
                    if (SilencersBaffle.CheckWidth(drawingData.HousingWidthInputOutput, drawingData.MaxHousingWidthInput))
                    {
                        drawingData.HousingWidthInputOutput = drawingData.MaxHousingWidthInput;
                    }
                }

                // Dimension labels are built from two technical properties as value plus display
                // unit. The length label's offset is the average of the Project.Width and
                // UPart3_Left values read back from ListLabel; TryParse leaves a missing or
                // non-numeric value at 0, so Project.Width 24 and no UPart3_Left give 12.
                if (drawingData.OptionName == "AIR_BAFFLE_I" || drawingData.OptionName == "AIR_BAFFLE_II")
                {
                    double val2 = 0.0;
                    double.TryParse(LL.Core.LlGetVariableContents("UPart3_Left"), out val2);
                    double num2 = (double)_Data.Info.GetTechnicalProperty(Guid.Parse("4816201b-8454-4d28-9435-b57bca34f304"));
                    double num3 = (double)_Data.Info.GetTechnicalProperty(Guid.Parse("e135b59f-1da4-4e2c-93f9-5347deddb623"));
                    double result = 0.0;
                    double offset = 0.0;
                    double.TryParse(LL.Core.LlGetVariableContents("Project.Width"), out result);
                    offset = (result + val2) / 2.0;
                    drawingData.LengthDimension = num2 + " " + _Data.Info.GetTechnicalProperty(Guid.Parse("4816201b-8454-4d28-9435-b57bca34f304")).DisplayUnit;
                    drawingData.WidthDimension = num3 + " " + _Data.Info.GetTechnicalProperty(Guid.Parse("e135b59f-1da4-4e2c-93f9-5347deddb623")).DisplayUnit;
                    drawingData.LengthDimensionTextOffset = offset;
                    drawingData.WidthDimensionTextOffset = 0f;
                    drawingData.HeightDimensionTextOffset = 0f;
                }

                // Without a flanged text, the connection height and width are taken from the
                // option's sub-option results for the input properties whose symbols are "A" and
                // "B".
                if (string.IsNullOrWhiteSpace(drawingData.FlangedText))
                {
                    SilencersAttenuatorsOptions silencersAttenuatorsOptions = new SilencersAttenuatorsOptions();
                    foreach (ITechnicalProperty item in _Data.Business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Always))
                    {
                        if (item.Symbol == "A")
                        {
                            drawingData.ConnectionHeight = (int)silencersAttenuatorsOptions.GetSubOptionResult(outputRow.OptionsId, "A", (double)item.Value);
                        }

                        if (item.Symbol == "B")
                        {
                            drawingData.ConnectionWidth = (int)silencersAttenuatorsOptions.GetSubOptionResult(outputRow.OptionsId, "B", (double)item.Value);
                        }
                    }
                }

                // The schema is rendered at 480 × 360 pixels, the same size the air jet chart uses
                // below.
                LL.Variables.Add("Picture_3.Bitmap", silencersSchemaDrawing.GetSchemaPicture(drawingData, 480, 360, new Font("Arial", 8.5f), showDimensions: true, isResult: true));
                LL.Variables.Add("Picture_3.DrawBitmap", true);
                LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Drawing"));
                LL.Variables.Add("Picture_3.Show", true);
                LL.Variables.Add("Picture_3Titel.Show", true);
            }

            LL.Variables.Add("DiffuserType", 0);
            LL.Variables.Add("Acoustics_Titel.Text", "");
            LL.Variables.Add("DataTable0.Header", "");
            LL.Variables.Add("DataTable0.Header", _TranslationService.Translate("Input Data"));
            // The " *)" in this header is the marker that the result and input tables append to
            // properties whose validation fails.
            LL.Variables.Add("DataTable1.Header", string.Format("{0} {1}", _TranslationService.Translate("Notes"), " *)"));
            LL.Variables.Add("DataTable1.HeaderValue", "");
            LL.Variables.Add("DataTable2.Header", 0);
            LL.Variables.Add("DataTable2.HeaderValue", 0);
            LL.Variables.Add("DataTable3.Header", 0);
            LL.Variables.Add("DataTable3.HeaderValue", 0);
            LL.Variables.Add("DataTable4.Header", _TranslationService.Translate("Acoustic currentData"));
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

            // Only FilterExt products whose description mentions pocket, mini pleat or activated
            // carbon filters get the pressure drop diagram.
            if (_Data.OrderCode.ProductType.Equals("FilterExt"))
            {
                if (_Data.Business.Description.Contains("Pocket") || _Data.Business.Description.Contains("Mini pleat") || _Data.Business.Description.Contains("activated carbon filters"))
                {
                    Image pressureDropimage = GetPressureDropimage(_Data);
                    LL.Variables.Add("Picture_3.Bitmap", pressureDropimage);
                    LL.Variables.Add("Picture_3.DrawBitmap", true);
                    LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Differential pressure depending on volume flow"));
                    LL.Variables.Add("Picture_3.Show", true);
                    LL.Variables.Add("Picture_3Titel.Show", true);
                }
            }

            // The grille diagram needs both a series from this list and a current strategy id from
            // the list below; otherwise the Picture_3 variables are not set in this branch.
            System.Collections.Generic.List<int> list = new System.Collections.Generic.List<int> { 1684, 1686, 1685, 1689, 1690, 1691, 1935, 1936, 1950, 1951, 1948, 1949 };
            if (list.Contains(_Data.SerieId))
            {
                Guid[] ids = new Guid[13]
                {
                     Guid.Parse("7f065ec8-c1b9-4529-86ad-0b7626bd1a2b"), Guid.Parse("191c2742-6a74-42c3-a6b7-a4bd13479d31"), Guid.Parse("eab36e0d-25b9-4f97-a28c-b8ff9d6afdfd"), Guid.Parse("c0a745a7-a3da-4d87-8d7a-61a38a8b6f6d"), Guid.Parse("f6bdd132-82e4-41e0-aa80-e16a1949d7a5"), Guid.Parse("6735e34b-148d-4396-a60b-b35ce09c4cd8"), Guid.Parse("ac810613-fd8a-4857-b676-fc25c01cfec7"), Guid.Parse("15974a6f-f3e4-4f06-b02f-5ba1653ebcff"), Guid.Parse("33306f63-5514-4263-80df-dee02c6c59bb"), Guid.Parse("ad1cf39d-baf3-4fd1-839a-418681c03bae"),
                     Guid.Parse("a0e1ed80-c3c9-4097-9c8d-0a7e2077aab1"), Guid.Parse("abb2a26a-9e8f-4239-a6f2-559e4733f6bb"), Guid.Parse("69dc18e0-5e82-4d80-9af5-aaba4851f70a")
                 };

                if (ids.Contains(_Data.Business.StrategyId))
                {
                    Image gImage = GetGrilleImage(_Data);
                    LL.Variables.Add("Picture_3.Bitmap", gImage);
                    LL.Variables.Add("Picture_3.DrawBitmap", true);
                    LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Diffusion grilles diagram"));
                    LL.Variables.Add("Picture_3.Show", true);
                    LL.Variables.Add("Picture_3Titel.Show", true);
                }

            }
            else if (new List<int>() { 1744 }.Contains(_Data.SerieId))
            {
                // The air jet chart is built from the product's business data and rendered as a
                // 480 × 360 PNG.
                AirjetDiagramControl control = new AirjetDiagramControl();
                var airjetData = AirjetDiagramControl.GetAirjetDiagramData(_Data.Business);
                control.InitializeGeneric(ref airjetData);
                control.Size = new Size((int)Math.Round(480.0), (int)Math.Round(360.0));
                Image airjetDiagImage = control.GetChartImage(ImageFormat.Png);
                LL.Variables.Add("Picture_3.Bitmap", airjetDiagImage);
                LL.Variables.Add("Picture_3.DrawBitmap", true);
                LL.Variables.Add("Picture_3Titel.Text", _TranslationService.Translate("Air jet"));
                LL.Variables.Add("Picture_3.Show", true);
                LL.Variables.Add("Picture_3Titel.Show", true);
            }
            // picture1Title holds the report medium's text when DefinePhotos found one, and is
            // empty otherwise.
            LL.Variables.Add("Picture_1Titel.Text", _TranslationService.Translate(picture1Title != string.Empty ? picture1Title : "Side view"));
            LL.Variables.Add("IsGeneric", true);
        }

        /// <summary>
        /// Builds the grille diagram: the helper creates the chart series for the product, and its
        /// maxima, read afterwards, bound the x and y axes before the image is taken as PNG.
        /// </summary>
        protected System.Drawing.Image GetGrilleImage(GenericProductData genericProduct)
        {
            GenericDiagramControl control = new GenericDiagramControl();
            DiagramHelper helper = new DiagramHelper();
            List<DevExpress.XtraCharts.Series> allSeries = helper.GetSeriesForDg(genericProduct);
            Tuple<double, double> maxValues = helper.GeMaxValues();
            double xAxisMaxValues = maxValues.Item1;
            double YAxisMaxValues = maxValues.Item2;
            control.DrawDiagram(allSeries, false, xAxisMaxValues, YAxisMaxValues);
            return control.GetDiagramImage(ImageFormat.Png);
        }

        /// <summary>
        /// Reads six values by property id from the product's property dictionary; the indexer
        /// throws KeyNotFoundException when an id is missing. The end pressure drop is truncated to
        /// int before it reaches the diagram, so 250.7 becomes 250.
        /// </summary>
        protected System.Drawing.Image GetPressureDropimage(GenericProductData genericProduct)
        {
            PressureDiagram pressureDiagram = new PressureDiagram();
            double airflowValue = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].Value;
            double pressureDropInitialValue = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("4e179781-43b0-4691-95a8-97d2ac423e63")].Value;
            double pressureDropEndValue = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("cf60c6e7-afe7-4868-9035-43c3adbea6f6")].Value;
            double pressureStepsValue = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("ecf44528-eb17-4987-99b7-e7a88bdd128d")].Value;
            double volumeFlowMinValue = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("77b2ee6a-6ce1-411a-a2da-2fb61f6dbcd8")].Value;
            double volumeFlowMaxValue = _Data.Business.TechnicalPropertiesByIdDict[Guid.Parse("0e06bc3d-2ce7-4c96-bf7c-8c301a1c3de4")].Value;
            pressureDiagram.SetDataDiagrammGeneric(airflowValue, pressureDropInitialValue, (int)pressureDropEndValue, pressureStepsValue, volumeFlowMinValue, volumeFlowMaxValue);
            return pressureDiagram.GetChartImage(ImageFormat.Png);
        }

        /// <summary>
        /// Positions every report element with hard-coded offsets. Tables stack downward from a top
        /// derived from the options table row count. The input and result table heights are
        /// estimated from property counts plus extra rows for long texts. The notes and generic
        /// tables are placed from their row counts.
        /// </summary>
        protected override void DefineLayout(ListLabel LL, bool WizardDataAvailable)
        {
            double val = 15.0;
            LL.Variables.Add("UEnlargeCeiling", val);
            // The top offset grows by 3.4 per options row but never drops below -17. For example,
            // 10 rows give max(-17, -10) = -10, so part 1 starts at 75; 5 rows give -17, so part 1
            // starts at 68.
            double num = new List<double> { -17.0, 3.4 * (double)m_dtOCOptionsTable.Rows.Count - 44.0 }.Max();
            LL.Variables.Add("UOCTableHeight", num);
            double num3 = num + 85.0;
            double num4 = num3 + 2.0;
            double num5 = num4;
            double num6 = num5;
            LL.Variables.Add("UPart1_Top", num3);
            LL.Variables.Add("UPart2_Top", num4);
            LL.Variables.Add("UPart3_Top", num5);
            LL.Variables.Add("UPart4_Top", num6);
            LL.Variables.Add("Picture_0.Show", true);
            double val2 = 64.0;
            double val3 = 48.0;
            double val4 = 5.0;
            // Half-width column: round(64 × 1.5) = 96, used for picture titles and the notes
            // table.
            int num7 = (int)Math.Round(val2 * 1.5);
            int picture_3_Width = 96;
            int picture_3_Height = 72;

            LL.Variables.Add("Picture_1Titel.Left", 97);
            LL.Variables.Add("Picture_1Titel.Top", num3);
            LL.Variables.Add("Picture_1Titel.Width", num7);
            LL.Variables.Add("Picture_1Titel.Height", val4);
            LL.Variables.Add("Picture_1.Left", 97);
            LL.Variables.Add("Picture_1.Top", num3 + val4);

            LL.Variables.Add("Picture_3Titel.Left", 97);
            // Picture_3's title sits 72 below the start of Picture_1, which is Picture_3's height,
            // and Picture_3 itself starts one title height further down.
            LL.Variables.Add("Picture_3Titel.Top", num3 + val4 + (double)picture_3_Height);
            LL.Variables.Add("Picture_3Titel.Width", num7);
            LL.Variables.Add("Picture_3Titel.Height", val4);
            LL.Variables.Add("Picture_3.Top", num3 + 2.0 * val4 + (double)picture_3_Height);
            LL.Variables.Add("Picture_3.Left", 97);
            LL.Variables.Add("Picture_3.Width", picture_3_Width);
            LL.Variables.Add("Picture_3.Height", picture_3_Height);
            LL.Variables.Add("DataTable0.Show", true);
            // Input table height in row units: 0.95 per relevant input property, plus one row for
            // the header, plus one more when there is more than one strategy. For example, 9
            // properties give 10 × 0.95 = 9.5 units, which is 9.5 × 4.8 + 5 = 50.6 before
            // wrapping.
            double val5 = (double)(this._Data.Business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Always).Count + 1) * 0.95;
            if (this._Data.Business.Strategies.Count > 1)
            {
                val5 += 1.0;
            }
            // Each translated name over 30 characters, and a strategy name over 30 characters, is
            // counted as a wrapped line worth 3.5 of extra height.
            int num8 = this._Data.Business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Always).Count((ITechnicalProperty p) => $"{this._TranslationService.Translate(p.Name)}".Length > 30);
            if ($"{this._TranslationService.Translate(this._Data.Business.CurrentStrategyName)}".Length > 30)
            {
                num8++;
            }
            double num9 = (double)num8 * 3.5;
            LL.Variables.Add("DataTable0.Left", 17);
            LL.Variables.Add("DataTable0.Top", num3);
            LL.Variables.Add("DataTable0.Width", val2 + 10.0);
            LL.Variables.Add("DataTable0.Height", val5 * 4.8 + val4 + num9);
            LL.Variables.Add("DataTable0.ShowGrid", inputTableAvailable);
            LL.Variables.Add("DataTable0.HeaderShow", inputTableAvailable);
            LL.Variables.Add("DataTable0.HeaderAlign", 0);
            LL.Variables.Add("DataTable0.HeaderWidth", 172);
            LL.Variables.Add("DataTable0.NameWidth", 58);
            LL.Variables.Add("DataTable0.NameShow", true);
            LL.Variables.Add("DataTable0.ValueWidth", 30);
            LL.Variables.Add("DataTable0.ValueShow", true);
            IList<ITechnicalProperty> pa_relevantoutputtechnicalProperties = _Data.Business.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.Always);
            // An output row counts double when its value and unit exceed 20 characters or its
            // translated name and symbol exceed 40, because it is assumed to wrap.
            int num10 = pa_relevantoutputtechnicalProperties.Count((ITechnicalProperty p) => $"{p.DisplayValue} {p.DisplayUnit}".Length > 20 || $"{_TranslationService.Translate(p.Name)} {p.Symbol}".Length > 40);
            // Decentralized ventilation series add a spacer and a heading row for each printed set.
            int setHeadingRows = DecentralizedVentilationSeries.Contains(_Data.OrderCode.SerieId) ? 2 * _Data.Business.TechnicalPropertySetsOutput.Count(ps => ps.Properties.Any(x => TechnicalPropertyRelevanceHelper.IsRelevant(x.Relevance, TechnicalPropertyRelevance.Report))) : 0;
            // For example, 12 output properties with 2 long ones and no heading rows give 14 ×
            // 0.95 = 13.3 units, which is a height of 13.3 × 4.8 + 5 = 68.84.
            double val6 = (double)(pa_relevantoutputtechnicalProperties.Count + num10 + setHeadingRows) * 0.95;
            LL.Variables.Add("ResultFirstTable.Show", true);
            LL.Variables.Add("ResultFirstTable.ShowGrid", false);
            LL.Variables.Add("ResultFirstTable.Left", 17);
            // The result table starts exactly where the estimated input table ends.
            LL.Variables.Add("ResultFirstTable.Top", num3 + val5 * 4.8 + val4 + num9);
            LL.Variables.Add("ResultFirstTable.Width", 172);
            LL.Variables.Add("ResultFirstTable.Height", val6 * 4.8 + val4);
            LL.Variables.Add("ResultFirstTable.NameWidth", 53);
            LL.Variables.Add("ResultFirstTable.par1Width", 30);
            LL.Variables.Add("ResultFirstTable.par1Show", true);
            LL.Variables.Add("ResultFirstTable.par2Width", 23);
            LL.Variables.Add("ResultFirstTable.par2Show", true);
            LL.Variables.Add("ResultFirstTable.par3Show", true);
            LL.Variables.Add("ResultFirstTable.HeaderShow", resultTableAvailable);
            LL.Variables.Add("ResultFirstTable.HeaderAlign", 0);
            LL.Variables.Add("ResultFirstTable.HeaderWidth", val2 + 10.0);
            LL.Variables.Add("DataTable4.Show", false);
            LL.Variables.Add("DataTable4.Left", 112);
            LL.Variables.Add("DataTable4.Top", Math.Max(val5 + val6 + 10.0, num3 + val4 + 60.0 + 20.0));
            LL.Variables.Add("DataTable4.Width", val2);
            LL.Variables.Add("DataTable4.Height", 30);
            LL.Variables.Add("DataTable4.ShowGrid", true);
            LL.Variables.Add("DataTable4.HeaderShow", true);
            LL.Variables.Add("DataTable4.HeaderAlign", 1);
            LL.Variables.Add("DataTable4.HeaderWidth", val2 + 7.0);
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
            LL.Variables.Add("layoutValues.Top", num4 + (val5 + val6) * 4.5 + 10.0);
            LL.Variables.Add("layoutValues.Width", 194);
            // The notes table is rebuilt here only to count its rows. Its first row is always
            // blank, so a count of 1 means no notes: the table gets height 0 and is hidden.
            // Otherwise it gets 7.5 per row, so 3 rows give 22.5.
            DataTable dataTable = CreateDataTable(LL, false);
            double val10 = (dataTable.Rows.Count == 1) ? 0.0 : ((double)dataTable.Rows.Count * 7.5);
            LL.Variables.Add("DataTable1.Show", dataTable.Rows.Count > 1);
            LL.Variables.Add("DataTable1.Left", 97);
            LL.Variables.Add("DataTable1.Top", Math.Max(val5 + val6 + 10.0, num3 + val4 + 60.0 + 10.0));
            LL.Variables.Add("DataTable1.Width", num7);
            LL.Variables.Add("DataTable1.Height", val10);
            LL.Variables.Add("DataTable1.ShowGrid", false);
            LL.Variables.Add("DataTable1.HeaderShow", dataTable.Rows.Count > 1);
            LL.Variables.Add("DataTable1.HeaderAlign", 0);
            LL.Variables.Add("DataTable1.HeaderWidth", 50);
            int num11 = 25;
            LL.Variables.Add("DataTable1.NameWidth", num11);
            LL.Variables.Add("DataTable1.NameShow", dataTable.Rows.Count > 1);
            // The value column takes the rest of the 96 width after the 25-wide name column, which
            // is 71.
            LL.Variables.Add("DataTable1.ValueWidth", num7 - num11);
            LL.Variables.Add("DataTable1.ValueShow", dataTable.Rows.Count > 1);
            LL.Variables.Add("DataTableGeneric.Show", genericTableAvailable);
            LL.Variables.Add("DataTableGeneric.Left", 112);
            // The generic table goes below whichever is lower, the estimated tables or the picture
            // area, and is pushed further down by the notes height.
            LL.Variables.Add("DataTableGeneric.Top", Math.Max(val5 + val6 + 10.0 + val10, num3 + val4 + 60.0 + 20.0 + val10));
            LL.Variables.Add("DataTableGeneric.Height", (double)_RowNumber * 5.2 + 10.0);
            LL.Variables.Add("DataTableGeneric.ShowGrid", false);
            LL.Variables.Add("DataTableGeneric.HeaderShow", genericTableAvailable);
            LL.Variables.Add("DataTableGeneric.HeaderAlign", 1);
            string text = _TranslationService.Translate("Acoustic results");
            LL.Variables.Add("DataTableGeneric.Header", genericTableAvailable ? text : string.Empty);
            Font font = new Font("Arial", 8f);
            // The header is as wide as the measured "Acoustic results" text, scaled by the same
            // 3.5 divisor as the data columns.
            LL.Variables.Add("DataTableGeneric.HeaderWidth", EvaluateStringWidth(text, font) / 3.5);
            LL.Variables.Add("DataTableGeneric.NameWidth", 10);
            LL.Variables.Add("DataTableGeneric.NameShow", genericTableAvailable);
            LL.Variables.Add("DataTableGeneric.ValueWidth", 8);
            LL.Variables.Add("DataTableGeneric.ValueShow", genericTableAvailable);
            // Column widths are published only after the generic table has filled _WidthPerColumn;
            // before that they all come out at the minimum of 10.
            DesignGenericTable(LL);
            LL.Variables.Add("Picture_2Titel.Show", false);
            LL.Variables.Add("Picture_2Titel.Left", 17);
            LL.Variables.Add("Picture_2Titel.Top", (double)num5);
            LL.Variables.Add("Picture_2Titel.Width", val2);
            LL.Variables.Add("Picture_2Titel.Height", val4);
            LL.Variables.Add("Picture_2.Left", 17);
            LL.Variables.Add("Picture_2.Top", num5 + val4 - 2.0);
            LL.Variables.Add("Picture_2.Width", val2);
            LL.Variables.Add("Picture_2.Height", val3);
            LL.Variables.Add("Picture_2.DrawBitmap", false);
            LL.Variables.Add("Acoustics_Titel.Show", false);
            LL.Variables.Add("Acoustics_Titel.Left", 112);
            LL.Variables.Add("Acoustics_Titel.Top", num3);
            LL.Variables.Add("Acoustics_Titel.Width", val2);
            LL.Variables.Add("Acoustics_Titel.Height", val4);
            LL.Variables.Add("DataTable2.Show", false);
            LL.Variables.Add("DataTable2.Left", 17);
            LL.Variables.Add("DataTable2.Top", num6);
            LL.Variables.Add("DataTable2.Width", val2);
            LL.Variables.Add("DataTable2.Height", 30);
            LL.Variables.Add("DataTable2.ShowGrid", false);
            LL.Variables.Add("DataTable2.HeaderShow", false);
            LL.Variables.Add("DataTable2.HeaderAlign", 0);
            LL.Variables.Add("DataTable2.HeaderWidth", val2);
            LL.Variables.Add("DataTable2.NameWidth", 48);
            LL.Variables.Add("DataTable2.NameShow", false);
            LL.Variables.Add("DataTable2.ValueWidth", 30);
            LL.Variables.Add("DataTable2.ValueShow", false);
            LL.Variables.Add("DataTableFirst.Show", false);
            LL.Variables.Add("DataTable3.Show", false);
            LL.Variables.Add("DataTable3.Left", 112);
            LL.Variables.Add("DataTable3.Top", num5 + val4 + 2.0);
            LL.Variables.Add("DataTable3.Width", val2);
            LL.Variables.Add("DataTable3.Height", 45);
            LL.Variables.Add("DataTable3.ShowGrid", false);
            LL.Variables.Add("DataTable3.HeaderShow", false);
            LL.Variables.Add("DataTable3.HeaderAlign", 0);
            LL.Variables.Add("DataTable3.HeaderWidth", val2);
            LL.Variables.Add("DataTable3.NameWidth", 48);
            LL.Variables.Add("DataTable3.NameShow", true);
            LL.Variables.Add("DataTable3.ValueWidth", 30);
            LL.Variables.Add("DataTable3.ValueShow", true);
            LL.Variables.Add("ResultSecondTable.Show", false);
            LL.Variables.Add("ResultSecondTable.ShowGrid", true);
            LL.Variables.Add("ResultSecondTable.Left", 18);
            // round(48 × 1.5) = 72 is added for the Picture_2 area above this hidden table.
            LL.Variables.Add("ResultSecondTable.Top", num5 + 25.0 + val4 - 2.0 + (double)(int)Math.Round(val3 * 1.5) + 5.0);
            LL.Variables.Add("ResultSecondTable.Width", 175);
            LL.Variables.Add("ResultSecondTable.NameShow", false);
            LL.Variables.Add("ResultSecondTable.NameWidth", 0);

            LL.Variables.Add("InfoText.Top", 0);
            LL.Variables.Add("IsPreliminarySite", false);
        }

        /// <summary>
        /// After the base photos, picks two media of the product's series. Picture_0 gets the first
        /// type 1 medium with a large file and a key valid as a phototype. Picture_1 gets the first
        /// medium whose key contains "Report" and whose key, without "Report:", is valid for its
        /// own type; its text becomes picture1Title. The logo path is built from the application
        /// startup folder.
        /// </summary>
        protected override void DefinePhotos(ListLabel LL, bool WizardDataAvailable)
        {
            base.DefinePhotos(LL, WizardDataAvailable);
            string text = "";
            string text2 = "";
            string text3 = "";
            GenericProductData genericProductData = DataObject as GenericProductData;
            // When the data object is not a GenericProductData, none of the logo or picture
            // variables below are added.
            if (genericProductData != null)
            {
                IEnumerable<MediumLegacy> media = GetMedia(genericProductData.OrderCode.Serie);
                IEnumerable<MediumLegacy> source = media.Where((MediumLegacy m) => m.Typ == 1 && !string.IsNullOrWhiteSpace(m.FileLarge) && genericProductData.IsPhotoKeyValid(m.PhotoKey, CYSADEX.Core.Model.Media.MediaType.Phototype));
                if (source.Count() > 0)
                {
                    // File names are lowercased before GetMediaPathLegacy resolves them; when
                    // nothing matches, an empty string goes through instead.
                    text2 = source.First().FileLarge.ToLowerInvariant();
                }

                IEnumerable<MediumLegacy> source2 = media.Where((MediumLegacy m) => m.PhotoKey.Contains("Report") && !string.IsNullOrWhiteSpace(m.FileLarge) && genericProductData.IsPhotoKeyValid(m.PhotoKey.Replace("Report:", ""), (CYSADEX.Core.Model.Media.MediaType)m.Typ));
                if (source2.Count() > 0)
                {
                    text3 = source2.First().FileLarge.ToLowerInvariant();
                    picture1Title = source2.First().Text;
                }

                text = Path.Combine(ServiceLocator.Current.GetInstance<IEnvironmentService>().ApplicationStartupPath.FullName, "Data\\LOGO.wmf");
                text2 = GetMediaPathLegacy(text2);
                text3 = GetMediaPathLegacy(text3);
                LL.Variables.Add("LogoPath", text);
                LL.Variables.Add("Picture_0.Path", text2);
                LL.Variables.Add("Picture_1.Path", text3);
                // Picture_1 and its title are shown only when a report medium resolved to a
                // non-empty path.
                LL.Variables.Add("Picture_1.Show", !string.IsNullOrEmpty(text3));
                LL.Variables.Add("Picture_1Titel.Show", !string.IsNullOrEmpty(text3));
            }
        }
    }
}
