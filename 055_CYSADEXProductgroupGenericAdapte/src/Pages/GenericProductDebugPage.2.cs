/*
 * Shows a generic product's inputs, a debug result view and an acoustic result view on one product
 * page, and keeps a default product selector in step with the page's product data. Assigning
 * ProductData unhooks the old business object, hooks the new one, re-initialises the selector and
 * pushes the data into the three child controls. A strategy change on the business object reruns
 * that same setup, and an input change refreshes the media viewer. When the selector's current
 * item changes, the page raises data-changed and order-code-changed messages. The constructor
 * creates the child controls and the selector, and OnDisposing releases them.
 */
using CommonServiceLocator;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.File;
using CYSADEX.Core.Forms;
using CYSADEX.Core.GenericProduct.Utilities;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Media;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Extension;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using CYSADEX.Productgroup.GenericAdapter.Services.Entities;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Layout;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    /// <summary>
    /// Structure of the ProductPage
    /// <para> The ProductPage consists of a TableLayoutControl with three rows: </para>
    /// <para> The first row contains InputControl, Image and Technical Properties</para>
    /// <para> The second and third row contains two controls to display results</para>
    /// </summary>
    public class GenericProductDebugPage : ProductPage
    {
        #region Datamembers

        /// <summary>
        /// Set at the end of OnDisposing so that later calls return at once and the cleanup runs at
        /// most once.
        /// </summary>
        private bool _Disposed;
        /// <summary>
        /// Holds the three child controls and the disposer wrapper, and is disposed by
        /// Dispose(bool) only when disposing is true.
        /// </summary>
        private IContainer components;

        #endregion Datamembers

        public override IProductData ProductData
        {
            get => base.ProductData;
            // Assignment goes through SetProductData so that event wiring, the selector and the
            // child controls follow every new value. Reading returns the base value unchanged.
            set => SetProductData(value);
        }

        /// <summary>
        /// Precondition: base.ProductData must be a GenericProductData, or the cast throws. When it
        /// is null, the cast gives null and the next member access throws.
        /// </summary>
        private GenericProductData ProductDataGeneric => (GenericProductData)base.ProductData;
        protected GenericInput ControlInput { get; set; }
        protected GenericDebugOutput ControlOutput { get; set; }

        protected GenericOutputAcoustic ControlAcoustics { get; set; }

        protected IDefaultProductSelector ProductSelector { get; set; }

        #region Contruction

        public GenericProductDebugPage()
        {
            InitializeComponent();

            // InitializeComponent does not create the container, so it is made here before
            // anything is added to it.
            if (components == null)
            {
                components = new System.ComponentModel.Container();
            }

            // Hands OnDisposing to a DisposerComponent held in components, ahead of the child
            // controls.
            components.Add(new DisposerComponent(OnDisposing));

            ProductSelector = ProductFactory.GetDefaultProductSelector();
            // Subscribed once for the page's lifetime and removed again in OnDisposing.
            ProductSelector.PropertyChanged += ProductSelector_PropertyChanged;

            ControlInput = new GenericInput
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            // Adding each control to components ties its disposal to the page's Dispose.
            components.Add(ControlInput);

            ControlOutput = new GenericDebugOutput
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            components.Add(ControlOutput);

            ControlAcoustics = new GenericOutputAcoustic
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            components.Add(ControlAcoustics);
        }

        /// <summary>
        /// Set product related data.
        /// </summary>
        /// <param name="value">Product Data.</param>
        private void SetProductData(IProductData value)
        {
            Cursor.Current = Cursors.WaitCursor;

            // The old business object is unhooked while base still holds it, because
            // ProductDataGeneric reads base. On the first assignment there is nothing to unhook.
            if (base.ProductData != null)
            {
                ProductDataGeneric.Business.PropertyChanged -= Business_PropertyChanged;
                ProductDataGeneric.Business.InputChanged -= Business_InputChanged;
            }

            base.ProductData = value;

            // Hooking the new business object needs value to be a non-null GenericProductData.
            ProductDataGeneric.Business.PropertyChanged += Business_PropertyChanged;
            ProductDataGeneric.Business.InputChanged += Business_InputChanged;

            // The default selector is initialised with no settings and false for its last flag,
            // unlike the matrix page.
            ProductSelector.Init(ProductDataGeneric.Business, null, false);

            // The input control gets global and user technical properties, and false for its last
            // flag.
            ControlInput.SetData(ProductDataGeneric, Common.Enums.TechnicalPropertyMode.GlobalAndUserMode, false);
            ControlOutput.SetData(ProductDataGeneric);
            ControlAcoustics.SetData(ProductDataGeneric);

            Cursor.Current = Cursors.Default;
        }

        public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
        {
            base.OnOrderCodeChanged(message);

            // Refresh the OrderCode (this will trigger new OrderCode check)
            var orderCode = message.OrderCode.GetOriginalOrderCode<Core.Model.IOC.IOrderCode>();
            ProductDataGeneric.Business.Ordercode = orderCode;

            // Sends the order-code change on the generic module channel after the business object
            // has taken the new order code.
            SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        private void Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            UpdateMediaViewer();
        }

        #endregion Contruction

        #region PropertyChanged

        /// <summary>
        ///
        /// Event: PropertyChanged of the Business-Object
        ///
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="PropertyChangedEventArgs" /> instance containing the event data.</param>
        public void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only "StrategyId" is handled. Reloading the same product data first unhooks and then
            // re-hooks these handlers, so subscriptions do not pile up.
            switch (e.PropertyName)
            {
                case "StrategyId":
                    SetProductData(ProductData);
                    break;
            }
        }

        /// <summary>
        ///
        /// Event: PropertyChanged of the Selectors
        ///
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="PropertyChangedEventArgs" /> instance containing the event data.</param>
        private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "CurrentItem":
                    // Reports the data change before sending the order-code message on the module
                    // channel.
                    OnDataChangedMessage(ProductData);
                    SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
                    break;
            }
        }

        #endregion PropertyChanged

        #region Abstract Implementation

        protected override Control CreateInputControl()
        {
            // Each Create method returns the instance made in the constructor rather than a new
            // control.
            return ControlInput;
        }

        protected override Control CreateResultLeftControl()
        {
            return ControlOutput;
        }

        protected override Control CreateResultRightControl()
        {
            return ControlAcoustics;
        }

        protected override void InitializeMediaViewer()
        {
            // No product data yet means the viewer keeps its current text and media.
            if (ProductData == null) return;

            // init media
            var orderCode = ProductDataGeneric.OrderCode;
            mediaViewer.Text = orderCode.SerieAlias;
            // GetMedia can return null when the series has no media.
            mediaViewer.Media = GetMedia(orderCode);
        }

        protected override void InitializeResultLeftControl()
        {
            var control = CreateResultLeftControl();
            if (control == null) return;

            // The debug output fills the split container's first panel, and the container is made
            // visible only once a left control exists.
            SplitContainerCtrl.Panel1.Controls.Add(control);
            SplitContainerCtrl.Visible = true;
            control.Dock = DockStyle.Fill;
        }

        protected override void InitializeResultRightControl()
        {
            var control = CreateResultRightControl();
            if (control == null) return;

            SplitContainerCtrl.Panel2.Controls.Add(control);
            // The splitter is fixed at 332 pixels once the acoustic control is in panel 2.
            SplitContainerCtrl.SplitterPosition = 332;
        }

        #endregion Abstract Implementation

        #region Media

        protected override MediaCollection GetMedia(IOrderCode orderCode)
        {
            // Media is looked up by the order code's series through the service locator's medium
            // repository.
            var mediaInfos = ServiceLocator.Current.GetInstance<IMediumRepository>().GetBySeries(orderCode.Serie);
            // create media collection from serie
            var mediaCollection = MediaCollection.Parse(mediaInfos);

            // An empty collection gives null instead of an empty collection.
            if (mediaCollection.Count == 0) return null;

            foreach (var mediaItem in mediaCollection)
            {
                EnableDisableMedium(mediaItem, orderCode);
            }

            return mediaCollection;
        }

        protected override void EnableDisableMedium(MediaItem mediaItem, IOrderCode orderCode)
        {
            // A medium is valid only if the product data accepts its photo key and type. The
            // orderCode argument is not used.
            mediaItem.IsValid = ProductDataGeneric.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        #endregion Media

        #region Dispose

        private void OnDisposing(bool disposing)
        {
            if (_Disposed) return;

            // Managed cleanup happens only when disposing is true.
            if (disposing)
            {
                //------------------------------------------------------------------------------------------
                // Event unregistrieren
                //------------------------------------------------------------------------------------------
                if (base.ProductData != null)
                {
                    ProductDataGeneric.Business.PropertyChanged -= Business_PropertyChanged;
                    ProductDataGeneric.Business.InputChanged -= Business_InputChanged;
                }

                if (ControlInput != null)
                {
                    ControlInput.Dispose();
                    ControlInput = null;
                }

                if (ControlOutput != null)
                {
                    ControlOutput.Dispose();
                    ControlOutput = null;
                }

                if (ControlAcoustics != null)
                {
                    ControlAcoustics.Dispose();
                    ControlAcoustics = null;
                }

                if (ProductSelector != null)
                {
                    ProductSelector.PropertyChanged -= ProductSelector_PropertyChanged;
                    // The handler is removed before the selector is disposed and cleared.
                    ProductSelector.Dispose();
                    ProductSelector = null;
                }
            }
            // Marked disposed even when disposing is false, so a later call with true does not
            // clean up.
            _Disposed = true;
        }

        #endregion Dispose

        #region Designer

        /// <summary>
        /// Bereinigt, was in diese Datei generiert wurde (Designer)
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Disposing components also disposes the child controls added in the constructor.
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Clears the table layout's row styles and sets the media viewer's position and size, all
        /// inside one suspended layout pass.
        /// </summary>
        private void InitializeComponent()
        {
            TableLayoutPanel.RowStyles.Clear();
            SuspendLayout();
            //
            // mediaViewer
            //
            mediaViewer.Location = new Point(6, 25);
            mediaViewer.Size = new Size(320, 260);
            //
            // ProductPage
            //
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Name = "GenericProductDefaultPage";
            Size = new Size(847, 549);
            ResumeLayout(false);
        }

        #endregion Designer
    }
}
