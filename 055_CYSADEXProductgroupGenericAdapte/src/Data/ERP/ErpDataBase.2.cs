namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    using System;
    using System.Collections.Generic;

    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.Model.Positions;

    using Tools.OrderCode;

    /// <summary>
    /// Class providing target ERP data for Controlsystem - Product Configuration
    /// </summary>
    public class ErpDataBase : IErpData
    {
        /// <summary>Initializes a new instance of the <see cref="ErpDataBase" /> class.</summary>
        internal ErpDataBase()
        {
            // The parameterless instance has no product, so every getter below falls back to an
            // empty string or list instead of reading the order code.
            _product = null;
        }

        /// <summary>Initializes a new instance of the <see cref="ErpDataBase" /> class.</summary>
        /// <param name="product">The product.</param>
        /// <exception cref="ArgumentNullException"></exception>
        internal ErpDataBase(IProduct product)
        {
            // A product passed here must not be null; only the parameterless constructor may leave
            // _product unset.
            _product = product ?? throw new ArgumentNullException();
        }

        /// <summary>
        /// Flag to indicate if this position can be sent to ERP or not
        /// </summary>
        bool IErpData.IsExportableToErp
        {
            // The explicit interface members only forward to protected virtual methods, so
            // subclasses change behaviour by overriding those methods, not the interface members.
            get { return IsExportableToErp(); }
        }

        /// <summary>
        /// OrderCode Data name, required for ERP external positions
        /// </summary>
        string IErpData.ErpKostenpositionsName
        {
            get { return GetErpKostenpositionsName(); }
        }

        /// <summary>
        /// OrderCode Data category, required for ERP external positions
        /// </summary>
        string IErpData.ErpCategory
        {
            get { return GetErpCategory(); }
        }

        /// <summary>
        /// Gets the region for the ERP external position.
        /// Note: Returned values which are not mapped to a ERP-Region are logged as errors and the product is blocked from being exported.
        /// </summary>
        /// <value>The region.</value>
        TextRegion IErpData.Region
        {
            get { return GetRegion(); }
        }

        /// <summary>
        /// Ordercode Data Ordercode
        /// </summary>
        string IErpData.ErpOrderCode
        {
            get { return GetErpOrderCode(); }
        }

        #region Technical Data

        /// <summary>
        /// Returns the technical header line for an order position
        /// </summary>
        List<string> IErpData.ErpTechnicalHeader
        {
            get { return GetErpTechnicalHeader(); }
        }

        /// <summary>
        /// Returns the Technical Data for the given PositionName
        /// </summary>
        List<string> IErpData.ErpTechnicalData(string positionName)
        {
            return GetErpTechnicalData(positionName);
        }

        /// <summary>
        /// Legend under the technical table.
        /// </summary>
        List<KeyValuePair<string, string>> IErpData.ErpTechnicalLegend()
        {
            return GetErpTechnicalLegend();
        }

        #endregion

        #region Price and Order Data

        /// <inheritdoc />
        double IErpData.PriceValue
        {
            // Price and order values are not provided by this class or its subclasses; any read of
            // these members throws.
            get { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        string IErpData.PriceGroupInternalName
        {
            get { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        string IErpData.SpezialPriceGroup
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        string IErpData.SpezialOrderCode
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        double IErpData.SpezialPriceValue
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        int IErpData.SpezialModificationFlag
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        int IErpData.Quantity
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        /// <inheritdoc />
        public int QuantityFactor { get; set; }

        #endregion

        /// <summary>Determines whether this instance is exportable to erp.</summary>
        protected virtual bool IsExportableToErp()
        {
            // The base instance is never exported; each subclass that should go to ERP overrides
            // this to return true.
            return false;
        }

        /// <summary>Gets the erp kostenpositions name.</summary>
        protected virtual string GetErpKostenpositionsName()
        {
            if (_product == null)
            {
                return string.Empty;
            }

            // The full series name is kept here, so "CA-2014" gives "KOCA-2014"; subclasses
            // shorten it.
            return "KO" + _product.Ordercode.Serie;
        }

        /// <summary>Gets the erp category.</summary>
        protected virtual string GetErpCategory()
        {
            if (_product == null)
            {
                return string.Empty;
            }

            return _product.Ordercode.Serie.DiffuserType().ToString();
        }

        /// <summary>Gets the region.</summary>
        protected virtual TextRegion GetRegion()
        {
            // Subclasses that do not override this report International.
            return TextRegion.International;

        }

        /// <summary>Gets the erp order code.</summary>
        protected virtual string GetErpOrderCode()
        {
            if (_product == null)
            {
                return string.Empty;
            }

            return _product.Ordercode.CurrentPresentation;
        }

        /// <summary>Gets the erp technical header.</summary>
        protected virtual List<string> GetErpTechnicalHeader()
        {
            return new List<string>();
        }

        /// <summary>Gets the erp technical data.</summary>
        /// <param name="positionName">Name of the position.</param>
        protected virtual List<string> GetErpTechnicalData(string positionName)
        {
            return new List<string>();
        }

        /// <summary>Gets the erp technical legend.</summary>
        protected virtual List<KeyValuePair<string, string>> GetErpTechnicalLegend()
        {
            return new List<KeyValuePair<string, string>>();
        }

        

        #region Fields

        /// <summary>
        /// product object
        /// </summary>
        protected readonly IProduct _product;

        #endregion
    }
}
