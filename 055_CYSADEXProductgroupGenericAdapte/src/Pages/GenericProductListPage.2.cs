/*
 * Shows a list of calculated product variants for one generic product on a page with input,
 * result-list and acoustic controls. Setting ProductData drives everything: it rebinds the page to
 * the business object's events and configures a list selector with dimensions and columns. It then
 * initialises the selector, with one relaxed retry, and hands the data to the child controls.
 * Selector and business events feed back into the page, either to refresh the media viewer, to
 * rerun the whole setup, or to broadcast order-code changes on the module's message channel.
 * Cleanup runs through a disposer component registered in the designer container.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

using CommonServiceLocator;

using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services.Messaging;
using CYSADEX.Core.Services.UI.MDI;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    /// <summary>
    /// Produktseite fuer Datenblatt
    /// </summary>
    public partial class GenericProductListPage : ProductPage
    {
        #region Fields

        /// <summary>
        /// Progress indicator shared by the setup path and the selector's update events; null
        /// whenever no update is in progress.
        /// </summary>
        private Pastime _pastime;

        /// <summary>
        /// Guards OnDisposing so that the event unhooking and control disposal run at most once.
        /// </summary>
        private bool _disposed;

        #endregion Fields

        /// <summary>
        /// Konstruktor
        /// </summary>
        public GenericProductListPage()
        {
            this.InitializeComponent();

            // InitializeComponent does not create the container here, so it is made on demand
            // before anything is registered in it.
            if (this.components == null)
            {
                this.components = new Container();
            }

            // Registering OnDisposing as a component means that disposing the container in
            // Dispose(bool) also runs the page's own cleanup.
            this.components.Add(new DisposerComponent(this.OnDisposing));

            // The child controls are also registered in the container, so they are disposed with
            // it even if OnDisposing is skipped.
            this.ControlInput = new Controls.GenericInput { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlInput);

            this.ControlOutput = new GenericOutputResultList { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlOutput);

            this.ControlAcoustics = new Controls.GenericOutputAcoustic { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlAcoustics);
        }

        private void ProductSelector_AfterUpdateList(object sender, EventArgs e) => this.OnAfterSetProduct();

        private void ProductSelector_BeforeUpdateList(object sender, EventArgs e) => this.OnBeforeSetProduct();

        /// <summary>
        /// Only creates an indicator when none exists, so nested calls from SetProductData and
        /// BeforeUpdateList share a single instance.
        /// </summary>
        private void OnBeforeSetProduct()
        {
            if (this._pastime == null)
            {
                this._pastime = new Pastime("Calculating ...", false);
            }
        }

        /// <summary>
        /// Safe to call repeatedly: after the first call the field is null and the later call does
        /// nothing.
        /// </summary>
        private void OnAfterSetProduct()
        {
            this._pastime?.Dispose();
            this._pastime = null;
        }

        /// <summary>
        /// Each progress text sent by the selector replaces the indicator's description while a
        /// list update runs.
        /// </summary>
        private void ProductSelector_NextProductHandler(object sender, string e) => this._pastime?.UpdateDescription(e);

        /// <summary>
        /// The value must be a non-null GenericProductData, because its Code is read and it is cast
        /// through ProductDataGeneric.
        /// </summary>
        private void SetProductData(IProductData value)
        {
            Cursor.Current = Cursors.WaitCursor;

            this.OnBeforeSetProduct();

            try
            {
            // The selector is created only once, from the order code of the first product set.
            // Later calls, including the StrategyId reload, reuse it.
            if (this.ProductSelector == null)
            {
                this.ProductSelector = ProductFactory.GetListProductSelector(value.Code.GetOriginalOrderCode<Core.Model.IOC.IOrderCode>());
                this.ProductSelector.PropertyChanged += this.ProductSelector_PropertyChanged;
                this.ProductSelector.NextProductHandler += this.ProductSelector_NextProductHandler;
                this.ProductSelector.BeforeUpdateList += this.ProductSelector_BeforeUpdateList;
                this.ProductSelector.AfterUpdateList += this.ProductSelector_AfterUpdateList;
            }

            // Handlers come off the old business object before it is replaced, so a page holds one
            // subscription per event. When the same object is set again, it is first unhooked and
            // then hooked.
            if (this.ProductData != null)
            {
                this.ProductDataGeneric.Business.StrategyChanged -= this.Business_StrategyChanged;
                this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;
                this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
                this.ProductDataGeneric.Business.OrdercodeChanged -= this.Business_OrdercodeChanged;
                this.ProductDataGeneric.Business.AccessoryChanged -= this.Business_AccessoryChanged;
            }

            base.ProductData = value;

            this.ProductDataGeneric.Business.StrategyChanged += this.Business_StrategyChanged;
            this.ProductDataGeneric.Business.PropertyChanged += this.Business_PropertyChanged;
            this.ProductDataGeneric.Business.InputChanged += this.Business_InputChanged;
            this.ProductDataGeneric.Business.OrdercodeChanged += this.Business_OrdercodeChanged;
            this.ProductDataGeneric.Business.AccessoryChanged += this.Business_AccessoryChanged;

            // The selector needs a DimensionSetList. A missing definition or any other dimensions
            // type stops the setup with InvalidOperationException.
            var dimensionsDefinition = DimensionsFactory.GetDimensionsDefinition(this.ProductDataGeneric.OrderCode.OrdercodeID);
            if (dimensionsDefinition == null || dimensionsDefinition.Dimensions == null ||
                !(dimensionsDefinition.Dimensions is DimensionSetList))
            {
                throw new InvalidOperationException();
            }

            this.ProductSelector.SetDimensions(dimensionsDefinition.Dimensions as DimensionSetList);
            this.ProductSelector.SetColumns(dimensionsDefinition.ColumnSetList);
            // The first Init uses LegacySettings. If it finds nothing, a retry is attempted only
            // when the current item has accessories and its filter contains "SILENCER=Without".
            if (!this.ProductSelector.Init(this.ProductDataGeneric.Business, this.LegacySettings, false))
            {
                if (this.ProductSelector.CurrentItem.Accessories.Any() &&
                    this.ProductSelector.CurrentItem.ListFilterData.Contains("SILENCER=Without"))
                {
                    // Only that text is changed. A filter holding "SILENCER=Without" now holds
                    // "SILENCER=Both", and the rest of the filter stays the same.
                    this.ProductSelector.CurrentItem.ListFilterData = this.ProductSelector.CurrentItem.ListFilterData.Replace("SILENCER=Without", "SILENCER=Both");
                    // The retry passes null settings. If it still yields nothing, the setup fails
                    // with "No results!".
                    if (!this.ProductSelector.Init(this.ProductDataGeneric.Business, null, false))
                    {
                        throw new InvalidOperationException("No results!");
                    }
                }
                else
                {
                    throw new InvalidOperationException("No results!");
                }
            }

            // A product type of "LabControl", in any letter case, shows the input in InputStep2
            // mode. All others use Calculation. The input control is always read-only here.
            TechnicalPropertyMode tpMode = this.ProductDataGeneric.OrderCode.ProductType.Equals("LabControl", StringComparison.InvariantCultureIgnoreCase) ? TechnicalPropertyMode.InputStep2 : TechnicalPropertyMode.Calculation;
            this.ControlInput.SetData(this.ProductDataGeneric, tpMode, readOnly: true);
            this.ControlOutput.SetData(this.ProductDataGeneric, this.ProductSelector);
            this.ControlAcoustics.SetData(this.ProductDataGeneric);

            // An accessory group id other than Guid.Empty disables the whole page for this
            // product.
            if (this.ProductDataGeneric.AccessoryGroupId != Guid.Empty)
            {
                this.Enabled = false;
            }

            }
            finally
            {
                // Closes the busy dialog and resets the cursor, also when a step above throws.
                this.OnAfterSetProduct();

                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Writes the original order code from the message into the business object, then announces
        /// the change on the module's channel.
        /// </summary>
        public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
        {
            base.OnOrderCodeChanged(message);
            this.ProductDataGeneric.Business.Ordercode = message.OrderCode.GetOriginalOrderCode<Core.Model.IOC.IOrderCode>();
            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        private void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e) =>
            this.UpdateMediaViewer();

        private void Business_InputChanged(object sender, ProductInputChangedEventArgs e) =>
            this.UpdateMediaViewer();

        /// <summary>
        /// Only a StrategyId change matters here. It reruns the full setup with the current
        /// product, which rebuilds the selector list and child controls.
        /// </summary>
        public void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName != "StrategyId")
            {
                return;
            }

            this.SetProductData(this.ProductData);
        }

        private void Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e) =>
            this.UpdateMediaViewer();

        /// <summary>
        /// A new CurrentItem in the selector is reported both as a data change and as an order-code
        /// change on the module channel.
        /// </summary>
        private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName != "CurrentItem")
            {
                return;
            }

            this.OnDataChangedMessage(this.ProductData);
            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        private void Business_AccessoryChanged(object sender, EventArgs e) =>
            this.UpdateMediaViewer();

        protected override Control CreateInputControl() => this.ControlInput;

        protected override Control CreateResultLeftControl() => this.ControlOutput;

        protected override Control CreateResultRightControl() => null;

        /// <summary>
        /// Two rows: the first is fixed at 300 pixels and the second sizes to its content.
        /// </summary>
        protected override void InitializeTableLayout()
        {
            base.InitializeTableLayout();
            this.TableLayoutPanel.RowCount = 2;
            this.TableLayoutPanel.RowStyles.Clear();
            this.TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 300F));
            this.TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
        }

        protected override void InitializeResultLeftControl()
        {
            var control = this.CreateResultLeftControl();
            if (control == null)
            {
                return;
            }

            this.SplitContainerCtrl.Panel1.Controls.Add(control);
            control.Dock = DockStyle.Fill;
            this.SplitContainerCtrl.Visible = true;
            control.Dock = DockStyle.Fill;
        }

        /// <summary>
        /// CreateResultRightControl returns null on this page, so this path always collapses the
        /// split to Panel1 with the splitter at 0.
        /// </summary>
        protected override void InitializeResultRightControl()
        {
            var control = this.CreateResultRightControl();
            if (control == null)
            {
                this.SplitContainerCtrl.SplitterPosition = 0;
                this.SplitContainerCtrl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1;
                return;
            }

            this.SplitContainerCtrl.Panel2.Controls.Add(control);
            this.SplitContainerCtrl.SplitterPosition = 332;
        }

        /// <summary>
        /// Without product data there is no order code, so the viewer keeps its current content.
        /// </summary>
        protected override void InitializeMediaViewer()
        {
            if (this.ProductData == null)
            {
                return;
            }

            var orderCode = this.ProductDataGeneric.OrderCode;
            this.mediaViewer.Text = orderCode.SerieAlias;
            this.mediaViewer.Media = this.GetMedia(orderCode);
        }

        /// <summary>
        /// Media are looked up by the order code's Serie through the service locator's medium
        /// repository.
        /// </summary>
        protected override Core.Model.Media.MediaCollection GetMedia(Core.Model.IOC.IOrderCode orderCode)
        {
            var serieAlias = orderCode.Serie;
            var repository = ServiceLocator.Current.GetInstance<CYSADEX.Data.DataAccess.Interfaces.IMediumRepository>();

            Core.Model.Media.MediaCollection result = Core.Model.Media.MediaCollection.Parse(repository.GetBySeries(serieAlias));
            // An empty collection is reported as null rather than as an empty list.
            if (result.Count == 0)
            {
                return null;
            }

            // Each item is flagged valid or invalid for the current product. Items are kept in the
            // result either way.
            foreach (Core.Model.Media.MediaItem mediaItem in result)
            {
                this.EnableDisableMedium(mediaItem, orderCode);
            }

            return result;
        }

        /// <summary>
        /// Validity depends only on the photo key and media type as judged by the product data. The
        /// orderCode argument is not used.
        /// </summary>
        protected override void EnableDisableMedium(Core.Model.Media.MediaItem mediaItem, Core.Model.IOC.IOrderCode orderCode)
        {
            mediaItem.IsValid = this.ProductDataGeneric.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        /// <summary>
        /// Ensures that any resources are unregistered, etc.
        /// </summary>
        /// <param name="disposing"></param>
        private void OnDisposing(bool disposing)
        {
            // On a repeated or finaliser call, the unhooking and disposal are skipped, but
            // base.Dispose still runs below.
            if (!this._disposed && disposing)
            {
                if (this.ProductData != null)
                {
                    this.ProductDataGeneric.Business.StrategyChanged -= this.Business_StrategyChanged;
                    this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;
                    this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
                    this.ProductDataGeneric.Business.OrdercodeChanged -= this.Business_OrdercodeChanged;
                    this.ProductDataGeneric.Business.AccessoryChanged -= this.Business_AccessoryChanged;
                }

                if (this.ControlInput != null)
                {
                    this.ControlInput.Dispose();
                    this.ControlInput = null;
                }

                if (this.ControlOutput != null)
                {
                    this.ControlOutput.Dispose();
                    this.ControlOutput = null;
                }

                if (this.ControlAcoustics != null)
                {
                    this.ControlAcoustics.Dispose();
                    this.ControlAcoustics = null;
                }

                // Only the page's PropertyChanged handler is detached before the selector is
                // disposed and cleared.
                if (this.ProductSelector != null)
                {
                    this.ProductSelector.PropertyChanged -= this.ProductSelector_PropertyChanged;
                    this.ProductSelector.Dispose();
                    this.ProductSelector = null;
                }

                // Closes a progress indicator that may still be open from an unfinished update.
                this._pastime?.Dispose();

                this._disposed = true;
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Disposing the container also runs OnDisposing through the registered DisposerComponent
        /// and disposes the three child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Setting ProductData runs the full setup in SetProductData. Reading it returns the base
        /// value unchanged.
        /// </summary>
        public override IProductData ProductData
        {
            set => this.SetProductData(value);
            get => base.ProductData;
        }

        /// <summary>
        /// Throws InvalidCastException if the product data is not a GenericProductData. It yields
        /// null when no product is set.
        /// </summary>
        private GenericProductData ProductDataGeneric => (GenericProductData)base.ProductData;

        protected Controls.GenericInput ControlInput { get; set; }

        protected GenericOutputResultList ControlOutput { get; set; }

        protected Controls.GenericOutputAcoustic ControlAcoustics { get; set; }

        protected IListProductSelector ProductSelector { get; set; }

        /// <summary>
        /// Used only by the first selector Init in SetProductData. The relaxed retry ignores it.
        /// </summary>
        public System.Collections.Generic.Dictionary<Guid, SettingsEntry> LegacySettings { get; set; }
    }
}
