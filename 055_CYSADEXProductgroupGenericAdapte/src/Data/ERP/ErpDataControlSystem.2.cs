namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using System.Text;
    using System.Text.RegularExpressions;

    using CommonServiceLocator;

    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core;
    using CYSADEX.Core.Extensions;
    using CYSADEX.Core.Model.Positions;
    using CYSADEX.Core.Services.SpecificationText;

    /// <summary>
    /// Laboratory control systems; it keeps the whole GenericProductData because the variant text
    /// service needs it, not only the business product.
    /// </summary>
    class ErpDataControlSystem : ErpDataBase
    {
        /// <summary>
        /// full product data
        /// </summary>
        protected readonly GenericProductData _data;

        /// <summary>
        /// Initializes a new instance of the <see cref="ErpDataControlSystem"/> class.
        /// </summary>
        /// <param name="data">The data.</param>
        /// <exception cref="ArgumentNullException"></exception>
        public ErpDataControlSystem(GenericProductData data) : base(data.Business)
        {
            // data is dereferenced for base(data.Business) before this check runs, so a null
            // argument fails there with a NullReferenceException rather than the
            // ArgumentNullException.
            _data = data ?? throw new ArgumentNullException();
        }

        /// <summary>
        /// Determines whether this instance is exportable to erp.
        /// </summary>
        /// <returns></returns>
        protected override bool IsExportableToErp()
        {
            return true;
        }

        /// <summary>
        /// Gets the erp kostenpositions name.
        /// </summary>
        /// <returns></returns>
        protected override string GetErpKostenpositionsName()
        {
            // Example: "TA-Silenzio-Lab-2014" becomes "KOTA-Silenzio-Lab", then "KOTA-S-Lab", then
            // "KOTA-S-LabL", and finally "KOTA-S-LABL".
            string kostenposition = "KO" + _product.Ordercode.Serie.Replace("-2014", "");

            if (kostenposition.Contains("-"))
            {
                // Only the "-Silenzio" part is shortened, so any suffix after it stays; any other
                // dash cuts the name at the first dash.
                if (kostenposition.Contains("-Silenzio"))
                    kostenposition = kostenposition.Replace("-Silenzio", "-S");
                else
                    kostenposition = kostenposition.Substring(0, kostenposition.IndexOf('-'));
            }

            // Every series gets the trailing "L" except these two, so "TAM-Lab-2014" gives
            // "KOTAM".
            if (_product.Ordercode.Serie != "TAM-Lab-2014" && _product.Ordercode.Serie != "VMLK-Lab-2014")
                kostenposition += "L";

            return kostenposition.ToUpper();
        }

        /// <summary>
        /// Gets the erp category.
        /// </summary>
        /// <returns></returns>
        protected override string GetErpCategory()
        {
            return Tools.Interchange.OrderCode.eProductGroupType.LabControl.ToString();
        }

        /// <summary>
        /// Gets the region.
        /// </summary>
        /// <returns></returns>
        protected override TextRegion GetRegion()
        {
            return TextRegion.Germany;
        }

        #region Technical Data
        /// <summary>
        /// Convert Technical data to Excel ERP format the given position
        /// </summary>
        /// <param name="positionName">Name of the position.</param>
        /// <returns>Generated Stringlist</returns>
        protected override List<string> GetErpTechnicalData(string positionName)
        {
            return this.ErpTechnicalDataLabControl(positionName);
        }
        /// <summary>
        /// Convert Technical data to Excel ERP format the given position
        /// </summary>
        /// <param name="positionName">Name of the position.</param>
        /// <returns>Generated Stringlist</returns>
        private List<string> ErpTechnicalDataLabControl(string positionName)
        {
            // The two leading empty lines are part of the output layout and come before any text.
            var result = new List<string>
            {
                string.Empty, //this is the line of spacing between the position and technical data 

                string.Empty //since we place text before the variant text, we create an empty line here
            };

            // The position name is cut to 79 characters so that, with the space added below, the
            // first line stays within the 80 character width. A null positionName throws here.
            var copyPositionName = string.IsNullOrEmpty(positionName.Trim()) ? string.Empty : new string(positionName.Trim().Take(79).ToArray());
            var copyVarianceText = ServiceLocator.Current.GetInstance<ISpecificationTextService>(_data.PlugInName).GetVariantsText(_data);
            var copyTechnicalProperties = GetTechnicalPropertiesText();

            var sb = new StringBuilder();
            sb.Append(copyPositionName);
            sb.Append(" ");//why? because of bad data
            sb.AppendLine();
            sb.AppendLine(); //line separating position name to variant text
            sb.Append(copyVarianceText);
            sb.Append(copyTechnicalProperties);

            // The text is split on Environment.NewLine, so lines that contain only "\n" stay
            // joined and are then wrapped as one line.
            string[] lines = Regex.Split(sb.ToString(), Environment.NewLine);
            foreach (string s in lines)
            {
                var copyLine = s;
                if (copyLine.Length <= 80)
                {
                    result.Add(copyLine);
                    continue;
                }

                // AddSubString shortens copyLine on every call, so this loop always ends.
                while (copyLine.Length > 0)
                {
                    AddSubString(result, ref copyLine);
                }
            }

            return result;
        }

        /// <summary>
        /// Method to Format Technical data
        /// </summary>
        /// <returns>String, of formatted technicaldata</returns>
        private string GetTechnicalPropertiesText()
        {
            var translator = ServiceLocator.Current.GetInstance<ITranslatingService>();

            var technicalDataTable = new DataTable();
            technicalDataTable.Columns.Add("Description", typeof(string));
            technicalDataTable.Columns.Add("Value", typeof(string));
            technicalDataTable.Columns.Add("Unit", typeof(string));

            var technicalProperties = new List<ITechnicalProperty>();
            technicalProperties.AddRange(_product.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Exports));
            technicalProperties.AddRange(_product.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.Exports));

            if (technicalProperties.Count > 0)
            {
                // All values are right-aligned to the length of the longest display value, e.g.
                // "{0,6}" when the longest value has 6 characters.
                string wmData = "{0," + technicalProperties.Max(p => p.DisplayValue.Length) + "}";
                foreach (var p in technicalProperties)
                {
                    var isSingleValue = p.Values == null || p.Values.Count == 0;

                    var row = technicalDataTable.NewRow();
                    if (isSingleValue)
                        row["Description"] = string.Format("{0} {1} {2}", this.FormatSubScript(translator.Translate(p.Name)), this.FormatSubScript(p.Symbol), string.Empty);
                    else
                        row["Description"] = string.Format("{0} {1}", this.FormatSubScript(translator.Translate(p.Name)), string.Empty);

                    row["Value"] = string.Format(wmData, p.DisplayValue);
                    row["Unit"] = p.DisplayUnit;

                    technicalDataTable.Rows.Add(row);
                }
            }

            // When there are no properties, an empty three-column table is still rendered.
            return technicalDataTable.AsTextTable(false, false);
        }

        /// <summary>
        /// Sets 2 subscript formatting
        /// </summary>
        /// <param name="Symbol">string containing "\" as markup for removing the subscript formatting</param>
        private string FormatSubScript(string Symbol)
        {
            if (string.IsNullOrWhiteSpace(Symbol)) return Symbol;

            if (Symbol.Contains(@"\"))
            {
                // Only the first three pieces around "\" are joined; anything after a third
                // backslash is dropped. Example: "q\v\" gives "qv".
                var formats = Symbol.Split('\\');
                Symbol = formats[0] + formats[1];
                if (formats.GetUpperBound(0) == 2) Symbol += formats[2];
            }

            // "?" is turned into "Δ" first and then every "Δ" becomes "delta", so both end up as
            // "delta".
            if (Symbol.Contains("?")) Symbol = Symbol.Replace("?", "Δ");

            if (Symbol.Contains("Δ")) Symbol = Symbol.Replace("Δ", "delta");

            return Symbol;
        }

        /// <summary>
        /// If the number of characters in a row is greater than 80, must be sliced with a space
        /// </summary>
        /// <param name="result"></param>
        /// <param name="copyLine"></param>
        private static void AddSubString(List<string> result, ref string copyLine)
        {
            if (copyLine.Length <= 80)
            {
                result.Add(copyLine);
                copyLine = string.Empty;
                return;
            }

            // The line is broken at the last space within the first 80 characters and that space
            // is removed; with no space there it is cut hard at 80.
            string cutedLine = copyLine.Substring(0, 80);
            int index = cutedLine.LastIndexOf(' ');

            if (index < 0)
            {
                result.Add(cutedLine);
                copyLine = copyLine.Remove(0, 80);
                return;
            }

            // If the space is at index 0, an empty line is added and only that space is removed.
            copyLine = copyLine.Remove(0, index + 1); //Remove empty spaces

            result.Add(cutedLine.Substring(0, index));
        }
        #endregion
    }
}
