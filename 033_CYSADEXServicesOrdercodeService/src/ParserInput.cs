/*
 * Adapts an IOrderCode to IParserInput. Most values are read straight from the wrapped order code.
 * The order-code text is a separate copy that callers may overwrite. The part mapping is fetched
 * once at construction from the IOCService resolved through the service locator. Several flags are
 * fixed to true regardless of input.
 */
using System.Collections.Generic;
using CommonServiceLocator;

using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Services.FeatureList;
using CYSADEX.Core.Model.Enumeration;

namespace CYSADEX.Services.OrdercodeService
{
    public class ParserInput : IParserInput
    {
        private IOrderCode _ordercode;
        /// <summary>
        /// Starts as CurrentPresentation; the interface setter changes only this copy, never the
        /// wrapped order code.
        /// </summary>
        private string _ordercodeFake;
        private readonly Dictionary<string, string> _ordercodeParts;


        public ParserInput(IOrderCode ordercode)
        {
            this._ordercode = ordercode;

            this._ordercodeFake = ordercode.CurrentPresentation;

            // An IOCService must be registered with the locator before construction; the mapping
            // is not refreshed afterwards.
            this._ordercodeParts = ServiceLocator.Current.GetInstance<IOCService>()
                .GetPriceMapping(this._ordercode);
        }
        public ParserInput(IOrderCode ordercode, string marketArea)
            : this(ordercode)
        {
            this.MarketArea = marketArea;
        }

        string IParserInput.Serie => this._ordercode.Serie;
        string IParserInput.Ordercode
        {
            get
            {
                return this._ordercodeFake;
            }
            set
            {
                this._ordercodeFake = value;
            }
        }
        Dictionary<string, string> IParserInput.Parts => this._ordercodeParts;
        string IParserInput.ProductType => this._ordercode.ProductType;
        bool IParserInput.HasDoubleAttachment => true;
        string IParserInput.ParentSeries => this._ordercode.ParentSeries;
        string IParserInput.ParentOrdercode => this._ordercode.ParentOrdercode;
        /// <summary>
        /// Both build-date flags are constant true, never null.
        /// </summary>
        bool? IParserInput.IsBuildDateGreaterThan2_3_13 => true;
        bool? IParserInput.IsBuildDateGreaterThan2_7_1_2 => true;
        bool IParserInput.IsGeneric => true;

        public string MarketArea { get; set; }
    }
}
