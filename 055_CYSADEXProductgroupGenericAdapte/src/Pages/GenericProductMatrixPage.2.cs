/*
 * Shows a generic product as a matrix of variants. A matrix product selector is fed the
 * DimensionSetMatrix that belongs to the product's order code ID. The page holds an input control,
 * a results matrix inside a "Results" group, and a reduced selection view, laid out in two rows.
 * While the product is being set or the matrix is being recalculated, a progress notice stays
 * open, and the selector's next-product event updates the product notice's text. A strategy change
 * or a "ReduceView" change reloads the product and rebuilds the matrix. Calculation results and
 * "CurrentItem" changes only refresh the selection view. A product with an accessory group
 * disables the whole page.
 */
using CommonServiceLocator;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.File;
using CYSADEX.Core.Forms;
using CYSADEX.Core.GenericProduct.Utilities;
using CYSADEX.Core.Model;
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
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    /// <summary>
    /// Structure of the ProductPage
    /// <para> The ProductPage consists of a TableLayoutControl with three rows: </para>
    /// <para> The first row contains InputControl, Image and Technical Properties</para>
    /// <para> The second and third row contains two controls to display results</para>
    /// </summary>
    public class GenericProductMatrixPage : ProductPage
    {
        #region Datamembers

        /// <summary>
        /// Open progress notice for product setup, or null when none is shown.
        /// </summary>
        private Pastime _pastimeProduct;
        /// <summary>
        /// Open progress notice for a matrix update, or null when none is shown.
        /// </summary>
        private Pastime _pastimeMatrix;
        /// <summary>
        /// Set only inside the cleanup branch of OnDisposing.
        /// </summary>
        private bool _disposed;
        private IContainer components;

        #endregion Datamembers

        public override IProductData ProductData
        {
            get => base.ProductData;
            // External assignment passes false, so the matrix is not rebuilt. Only the internal
            // reloads triggered by events pass true.
            set => SetProductData(value, false);
        }

        /// <summary>
        /// Same cast as the base value: it throws if the product data is not a GenericProductData.
        /// </summary>
        private GenericProductData ProductDataGeneric => (GenericProductData)base.ProductData;
        protected GenericInput ControlInput { get; set; }
        protected GenericOutputResultMatrix ControlOutput { get; set; }
        protected GenericOutputReduced ControlOutputSelection { get; set; }
        /// <summary>
        /// Matrix selector. It raises property, next-product and before/after matrix-update events
        /// that this page handles.
        /// </summary>
        protected IMatrixProductSelector ProductSelector { get; set; }

        /// <summary>
        /// Gets or sets the legacy settings.
        /// </summary>
        public Dictionary<Guid, SettingsEntry> LegacySettings { get; set; }

        #region Contruction

        public GenericProductMatrixPage()
        {
            InitializeComponent();

            if (components == null)
            {
                components = new System.ComponentModel.Container();
            }

            // Hands OnDisposing to a DisposerComponent held in components, before the child
            // controls are added.
            components.Add(new DisposerComponent(OnDisposing));

            ProductSelector = ProductFactory.GetMatrixProductSelector();
            ProductSelector.PropertyChanged += ProductSelector_PropertyChanged;
            // Next-product messages become the description text of the open product notice.
            ProductSelector.NextProductHandler += ProductSelector_NextProductHandler;
            ProductSelector.AfterUpdateMatrix += ProductSelector_AfterUpdateMatrix;
            // The before and after matrix-update events open and close the matrix notice.
            ProductSelector.BeforeUpdateMatrix += ProductSelector_BeforeUpdateMatrix;

            ControlInput = new GenericInput
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            components.Add(ControlInput);

            ControlOutput = new GenericOutputResultMatrix
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            // Adding the controls to components ties their disposal to the page's Dispose.
            components.Add(ControlOutput);

            ControlOutputSelection = new GenericOutputReduced
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            components.Add(ControlOutputSelection);
        }

        private void ProductSelector_BeforeUpdateMatrix(object sender, EventArgs e)
        {
            // The notice is created only if none is open, so repeated before-events reuse one
            // notice.
            if (_pastimeMatrix == null)
                _pastimeMatrix = new Pastime($@"Calculating matrix ...", false);
        }

        private void ProductSelector_AfterUpdateMatrix(object sender, EventArgs e)
        {
            _pastimeMatrix?.Dispose();

            // Clearing the field lets the next before-event open a fresh notice. The ?. call means
            // an after-event with no open notice does nothing.
            _pastimeMatrix = null;
        }

        private void OnBeforeSetProduct()
        {
            // Reuses an open product notice instead of opening a second one.
            if (_pastimeProduct == null)
                _pastimeProduct = new Pastime($@"Calculating product ...", false);
        }

        private void OnAfterSetProduct()
        {
            _pastimeProduct?.Dispose();

            _pastimeProduct = null;
        }

        private void ProductSelector_NextProductHandler(object sender, string e)
        {
            // Has no effect when no product notice is open.
            _pastimeProduct?.UpdateDescription(e);
        }

        /// <summary> Set product related data. </summary>
        /// <param name="value" >Product Data.</param>
        /// <param name="rebuildMatrix">Whether the selector rebuilds its matrix.</param>
        private void SetProductData(IProductData value, bool rebuildMatrix)
        {
            Cursor.Current = Cursors.WaitCursor;
            try
            {
            // The notice is opened before any work starts. If a later step throws, the finally
            // block still closes the notice and resets the cursor.
            OnBeforeSetProduct();

            // The old business object is unhooked from all four events while base still holds it.
            if (base.ProductData != null)
            { 
                //------------------------------------------------------------------------------------------
                // Business-Objekt
                //------------------------------------------------------------------------------------------
                ProductDataGeneric.Business.StrategyChanged -= Business_StrategyChanged;
                ProductDataGeneric.Business.PropertyChanged -= Business_PropertyChanged;
                ProductDataGeneric.Business.InputChanged -= Business_InputChanged;
                ProductDataGeneric.Business.Calculated -= Business_Calculated;
            }

            // Storing the new value first means ProductDataGeneric now reads the new business
            // object.
            base.ProductData = value;

            //------------------------------------------------------------------------------------------
            // Business-Objekt
            //------------------------------------------------------------------------------------------
            ProductDataGeneric.Business.StrategyChanged += Business_StrategyChanged;
            ProductDataGeneric.Business.PropertyChanged += Business_PropertyChanged;
            ProductDataGeneric.Business.InputChanged += Business_InputChanged;
            // All four handlers are attached to the new business object before the matrix setup,
            // which may throw.
            ProductDataGeneric.Business.Calculated += Business_Calculated;

            // Init Matrix
            var dimensionDefinition = DimensionsFactory.GetDimensionsDefinition(ProductDataGeneric.OrderCode.OrdercodeID);

            // Setup stops with InvalidOperationException if the order code has no definition, no
            // dimensions, or dimensions that are not a DimensionSetMatrix. By then the new value
            // is stored and its events are hooked.
            if (dimensionDefinition == null || dimensionDefinition.Dimensions == null || !(dimensionDefinition.Dimensions is DimensionSetMatrix))
                throw new InvalidOperationException();

            // The dimensions are given to the selector before Init, which receives the business
            // object, LegacySettings and the rebuild flag.
            ProductSelector.SetDimensions(dimensionDefinition.Dimensions as DimensionSetMatrix);
            ProductSelector.Init(ProductDataGeneric.Business, LegacySettings, rebuildMatrix);

            // Input shows global and user technical properties, with true for the last flag,
            // unlike the debug page.
            ControlInput.SetData(ProductDataGeneric, TechnicalPropertyMode.GlobalAndUserMode, true);
            // The results matrix gets both the data and the selector.
            ControlOutput.SetData(ProductDataGeneric, ProductSelector);
            // The selection view shows only global technical properties.
            ControlOutputSelection.SetData(ProductDataGeneric, TechnicalPropertyMode.GlobalMode);

            // Any non-empty accessory group disables the page. Nothing here enables it again for a
            // later value.
            if (this.ProductDataGeneric.AccessoryGroupId != Guid.Empty)
            {
                this.Enabled = false;
            }

            }
            finally
            {
                // Runs on success and on exception, so the product notice is closed and the cursor
                // restored.
                OnAfterSetProduct();
                Cursor.Current = Cursors.Default;
            }
        }

        public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
        {
            base.OnOrderCodeChanged(message);

            // Refresh the OrderCode (this will trigger new OrderCode check)
            var orderCode = message.OrderCode.GetOriginalOrderCode<Core.Model.IOC.IOrderCode>();
            // The business object takes the original order code from the message before the change
            // is forwarded.
            ProductDataGeneric.Business.Ordercode = orderCode;

            // Sends the order-code change on the generic module channel.
            SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        private void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // A strategy change and an input change both only refresh the media viewer.
            UpdateMediaViewer();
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
            switch (e.PropertyName)
            {
                case "StrategyId":

                    // A strategy change reloads the same product data with a matrix rebuild.
                    SetProductData(ProductData, true);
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
                case "ReduceView":
                    // Toggling the selector's reduced view also reloads with a matrix rebuild.
                    SetProductData(ProductData, true);
                    break;

                case "CurrentItem":
                    OnDataChangedMessage(ProductData);
                    // The data change is reported before the order-code message, and then the
                    // selection view is refreshed.
                    SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);

                    // update selection control
                    ControlOutputSelection.SetData(ProductDataGeneric, TechnicalPropertyMode.GlobalMode);
                    break;
            }
        }

        #endregion PropertyChanged

        #region Business-Events

        private void Business_Calculated(object sender, EventArgs e)
        {
            // Each calculation refreshes the selection view with global properties only.
            ControlOutputSelection.SetData(ProductDataGeneric, TechnicalPropertyMode.GlobalMode);
        }

        #endregion Business-Events

        #region Abstract Implementation

        protected override void InitializeTableLayout()
        {
            base.InitializeTableLayout();

            // Replaces the base rows with two: 35% for the top row and 65% for the results row.
            TableLayoutPanel.RowCount = 2;
            TableLayoutPanel.RowStyles.Clear();
            TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 35F));
            TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 65F));
        }

        protected override Control CreateInputControl()
        {
            return ControlInput;
        }

        protected override Control CreateResultLeftControl()
        {
            // A new GroupControl with 3-pixel padding wraps ControlOutput on every call, and the
            // same ControlOutput moves into it.
            GroupControl control = new GroupControl();
            control.Dock = DockStyle.Fill;
            control.Padding = new Padding(3);
            control.Text = "Results";

            control.Controls.Add(ControlOutput);
            ControlOutput.Dock = DockStyle.Fill;

            return control;
        }

        protected override Control CreateResultRightControl()
        {
            return ControlOutputSelection;
        }

        protected override void InitializeMediaViewer()
        {
            if (ProductData == null) return;

            // init media
            var orderCode = ProductDataGeneric.OrderCode;
            mediaViewer.Text = orderCode.SerieAlias;
            mediaViewer.Media = GetMedia(orderCode);
            // Unlike the debug page, the viewer fills its cell.
            mediaViewer.Dock = DockStyle.Fill;
        }

        protected override void InitializeResultLeftControl()
        {
            var control = CreateResultLeftControl();
            if (control == null) return;

            // The grouped results fill panel 1, and the split container is made visible only once
            // it exists.
            SplitContainerCtrl.Panel1.Controls.Add(control);
            SplitContainerCtrl.Visible = true;
            control.Dock = DockStyle.Fill;
        }

        protected override void InitializeResultRightControl()
        {
            var control = CreateResultRightControl();
            if (control == null) return;
            // Docked to fill before it is added to panel 2, where the splitter is set to 332
            // pixels.
            control.Dock = DockStyle.Fill;

            SplitContainerCtrl.Panel2.Controls.Add(control);
            SplitContainerCtrl.SplitterPosition = 332;
        }

        #endregion Abstract Implementation

        #region Media

        protected override MediaCollection GetMedia(IOrderCode orderCode)
        {
            // Media comes from the series of the order code, through the service locator's medium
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
            // Validity depends only on the photo key and type. The orderCode argument is not used.
            mediaItem.IsValid = ProductDataGeneric.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        #endregion Media

        #region Dispose

        private void OnDisposing(bool disposing)
        {
            // Cleanup runs only when not yet disposed and disposing is true. The non-short-circuit
            // & still gives the same result, since neither side has side effects.
            if (!_disposed & disposing)
            {
                //------------------------------------------------------------------------------------------
                // Event unregistrieren
                //------------------------------------------------------------------------------------------
                if (base.ProductData != null)
                {
                    ProductDataGeneric.Business.StrategyChanged -= Business_StrategyChanged;
                    ProductDataGeneric.Business.PropertyChanged -= Business_PropertyChanged;
                    ProductDataGeneric.Business.InputChanged -= Business_InputChanged;
                    // The business object is unhooked from all four events.
                    ProductDataGeneric.Business.Calculated -= Business_Calculated;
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

                if (ControlOutputSelection != null)
                {
                    ControlOutputSelection.Dispose();
                    ControlOutputSelection = null;
                }

                if (ProductSelector != null)
                {
                    ProductSelector.PropertyChanged -= ProductSelector_PropertyChanged;
                    // Only PropertyChanged is removed here before the selector is disposed.
                    ProductSelector.Dispose();
                    ProductSelector = null;
                }

                // Only the product notice is disposed here.
                _pastimeProduct?.Dispose();
                _disposed = true;
            }

            // Passes disposing to the base Dispose on every call, whether or not cleanup ran.
            base.Dispose(disposing);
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
        /// Sets the media viewer's position and size and the page's scaling inside one suspended
        /// layout pass.
        /// </summary>
        private void InitializeComponent()
        {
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
            Name = "GenericPage";
            Size = new Size(847, 549);
            ResumeLayout(false);
        }

        #endregion Designer
    }
}
