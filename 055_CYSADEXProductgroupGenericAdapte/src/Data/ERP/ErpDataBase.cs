/*
 * Supplies a default IErpData implementation for one product. Each explicit interface member
 * forwards to a protected virtual method, so a subclass changes ERP output only by overriding
 * those methods. The defaults mark the product as not exportable, build the cost position name,
 * category and order code from the product's order code, and return empty technical header, data
 * and legend lists. The members in the NotImplemented region throw NotImplementedException when
 * read or set through the interface; the exception is QuantityFactor, which is an ordinary public
 * auto-property.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Services.SpecificationText;
using CYSADEX.Productgroup.GenericAdapter.Data.ERP;
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Linq.Expressions;
using Tools.OrderCode;

namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    public class ErpDataBase : IErpData
    {
        protected readonly IProduct _product;

        /// <summary>
        /// This form leaves _product null. Every base getter that reads the order code checks for
        /// null first and returns an empty string, so an instance built this way yields empty names
        /// and codes.
        /// </summary>
        internal ErpDataBase() { _product=null; }

        internal ErpDataBase(IProduct product)
        {
            this._product = product ?? throw new ArgumentNullException();
        }

        /// <summary>
        /// These members can only be reached through an IErpData reference. Each one calls the
        /// matching protected virtual method, so callers of the interface see whatever a subclass
        /// override returns.
        /// </summary>
        bool IErpData.IsExportableToErp => IsExportableToErp();
        string IErpData.ErpKostenpositionsName => GetErpKostenpositionsName();
        string IErpData.ErpCategory => GetErpCategory();
        TextRegion IErpData.Region => GetRegion();
        string IErpData.ErpOrderCode => GetErpOrderCode();
        List<string> IErpData.ErpTechnicalHeader => GetErpTechnicalHeader();
        List<string> IErpData.ErpTechnicalData(string positionName) => GetErpTechnicalData(positionName);
        List<KeyValuePair<string, string>> IErpData.ErpTechnicalLegend() => GetErpTechnicalLegend();

        #region IErpData.Not used @ SAP => NotImplemented
        double IErpData.PriceValue => throw new NotImplementedException();
        string IErpData.PriceGroupInternalName => throw new NotImplementedException();
        string IErpData.SpezialPriceGroup { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        string IErpData.SpezialOrderCode { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        double IErpData.SpezialPriceValue { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        int IErpData.SpezialModificationFlag { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        int IErpData.Quantity { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public int QuantityFactor { get; set; }
        #endregion IErpData.Not used @ SAP => NotImplemented

        protected virtual bool IsExportableToErp()
        {
            return false;
        }

        protected virtual string GetErpKostenpositionsName()
        {
            if (_product == null)
            {
                return string.Empty;
            }
            // Example: a Serie of "CA-2014" gives "KOCA-2014". The series is used as it is here,
            // unlike the subclass overrides, which trim it.
            return "KO" + _product.Ordercode.Serie;
        }
        
        protected virtual string GetErpCategory()
        {
            if (_product == null)
            {
                return string.Empty;
            }
            // The series string goes to OrdercodeHelper, and the value it returns is turned into
            // text with ToString.
            return OrdercodeHelper.get_DiffuserType(_product.Ordercode.Serie).ToString();
        }

        protected virtual TextRegion GetRegion()
        {
            return TextRegion.DACH;
        }

        protected virtual string GetErpOrderCode()
        {
            if (_product == null)
            {
                return string.Empty;
            }
            return _product.Ordercode.CurrentPresentation;
        }

        protected virtual List<string> GetErpTechnicalHeader()
        {
            return new List<string>();
        }

        protected virtual List<string> GetErpTechnicalData(string positionName)
        {
            return new List<string>();
        }

        protected virtual List<KeyValuePair<string, string>> GetErpTechnicalLegend()
        {
            return new List<KeyValuePair<string, string>>();
        }
    }
}
