/*
 * Adapts an IOrderCode to IParserInput. The constructor copies the order code's current
 * presentation into a separate, settable Ordercode string, and it fetches the price mapping once
 * from the located IOCService to serve as Parts. Serie, ProductType and the parent members read
 * the wrapped order code on each access, and the remaining flags return fixed values.
 */
using CommonServiceLocator;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Service;
using CYSADEX.Services.FeatureList;
using System.Collections.Generic;

namespace CYSADEX.Services.OrdercodeService
{
    public class ParserInput : IParserInput
    {
        private IOrderCode _ordercode;
        private string _ordercodeFake;
        private readonly Dictionary<string, string> _ordercodeParts;

        public ParserInput(IOrderCode ordercode)
        {
            _ordercode = ordercode;
            // Setting IParserInput.Ordercode changes only this copy, never the wrapped order code.
            _ordercodeFake = ordercode.CurrentPresentation;

            _ordercodeParts = ServiceLocator.Current.GetInstance<IOCService>().GetPriceMapping(_ordercode);
        }

        /// <summary>
        /// MarketArea is a public property of the class, not one of the explicit IParserInput
        /// members.
        /// </summary>
        public ParserInput(IOrderCode ordercode, string marketArea) : this(ordercode)
        {
            MarketArea = marketArea;
        }


        string IParserInput.Serie => _ordercode.Serie;

        string IParserInput.Ordercode
        {
            get => _ordercodeFake;
            set => _ordercodeFake = value;
        }

        Dictionary<string, string> IParserInput.Parts => _ordercodeParts;

        string IParserInput.ProductType => _ordercode.ProductType;

        /// <summary>
        /// These flags, IsGeneric and both build-date checks return true for every input.
        /// </summary>
        bool IParserInput.HasDoubleAttachment => true;

        string IParserInput.ParentSeries => _ordercode.ParentSeries;

        string IParserInput.ParentOrdercode => _ordercode.ParentOrdercode;

        bool? IParserInput.IsBuildDateGreaterThan2_3_13 => true;

        bool? IParserInput.IsBuildDateGreaterThan2_7_1_2 => true;

        bool IParserInput.IsGeneric => true;

        public string MarketArea { get; set; }

    }
}
