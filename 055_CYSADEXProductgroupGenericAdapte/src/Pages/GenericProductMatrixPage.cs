using DevExpress.XtraEditors;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model.Media;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Service;
using CYSADEX.Core.Settings;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using CommonServiceLocator;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    using GenericAdapter.Data;
    using GenericAdapter.Module;
    using GenericAdapter.Properties;
    using Business.Product.Objects;

    /// <summary>
    /// This class serves to show the product page for the user with the input and selection of sizes to calculate funtionalities.
    /// </summary>
    public class GenericProductMatrixPage : ProductPage
    {
        #region Fields
        /// <summary>
        /// Set only between OnBeforeSetProduct and OnAfterSetProduct; null otherwise, so
        /// NextProductHandler text is dropped outside a product setup.
        /// </summary>
        private Pastime _pastimeProduct;
        /// <summary>
        /// Set only between the selector's BeforeUpdateMatrix and AfterUpdateMatrix events.
        /// </summary>
        private Pastime _pastimeMatrix;

        /// <summary>
        /// Set once OnDisposing has run its cleanup with disposing true.
        /// </summary>
        private bool _disposed;

        private System.ComponentModel.IContainer components;
        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="GenericProductMatrixPage"/> class.
        /// </summary>
        public GenericProductMatrixPage()
        {
            this.InitializeComponent();

            if (this.components == null)
            {
                this.components = new System.ComponentModel.Container();
            }

            // OnDisposing is wrapped in a DisposerComponent kept in components, the container that
            // Dispose(bool) disposes.
            this.components.Add(new DisposerComponent(this.OnDisposing));

            // The matrix selector comes from the product factory; its four events are attached
            // here, before any product data exists.
            this.ProductSelector = ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.IProductFactory>().GetMatrixProductSelector();

            this.ProductSelector.PropertyChanged += this.ProductSelector_PropertyChanged;
            // Forwards progress text to the product Pastime during SetProductData.
            this.ProductSelector.NextProductHandler += this.ProductSelector_NextProductHandler;
            this.ProductSelector.AfterUpdateMatrix += this.ProductSelector_AfterUpdateMatrix;
            this.ProductSelector.BeforeUpdateMatrix += this.ProductSelector_BeforeUpdateMatrix;

            this.ControlInput = new GenericInput
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };
            this.components.Add(this.ControlInput);

            // This control is later placed inside a GroupControl by CreateResultLeftControl rather
            // than added to the page directly.
            this.ControlOutput = new GenericOutputResultMatrix
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };
            this.components.Add(this.ControlOutput);

            // Refilled in Selection mode from SetProductData, CurrentItem changes and Calculated
            // events.
            this.ControlOutputSelection = new GenericOutputReduced
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };

            this.components.Add(this.ControlOutputSelection);
        }

        #endregion

        #region Events

        private void ProductSelector_BeforeUpdateMatrix(object sender, System.EventArgs e)
        {
            // ??= keeps a single instance if BeforeUpdateMatrix fires again before
            // AfterUpdateMatrix.
            this._pastimeMatrix ??= new Pastime("Calculating matrix ...", false);
        }

        private void ProductSelector_AfterUpdateMatrix(object sender, EventArgs e)
        {
            // Disposing and clearing lets the next BeforeUpdateMatrix create a fresh instance; ?.
            // tolerates an After without a Before.
            this._pastimeMatrix?.Dispose();
            this._pastimeMatrix = null;
        }

        private void OnBeforeSetProduct()
        {
            // Same single-instance rule as the matrix Pastime, for the duration of one
            // SetProductData call.
            this._pastimeProduct ??= new Pastime("Calculating product ...", false);
        }

        private void OnAfterSetProduct()
        {

            this._pastimeProduct?.Dispose();
            this._pastimeProduct = null;
        }

        private void ProductSelector_NextProductHandler(object sender, string e)
        {
            // The string argument becomes the Pastime description; it is lost when no product
            // setup is running.
            this._pastimeProduct?.UpdateDescription(e);
        }

        #endregion

        #region Properties
        #region Product Data

        public override IProductData ProductData
        {
            get => base.ProductData;
            // A plain assignment never rebuilds the matrix; only StrategyId and ReduceView changes
            // pass true.
            set => this.SetProductData(value, false);
        }

        /// <summary>
        /// Get generic ProductData
        /// </summary>
        private GenericProductData ProductDataGeneric => (GenericProductData)this.ProductData;

        #endregion

        #region Control properties

        protected GenericInput ControlInput { get; set; }

        protected GenericOutputResultMatrix ControlOutput { get; set; }

        protected GenericOutputReduced ControlOutputSelection { get; set; }

        #endregion

        #region Model properties

        protected IMatrixProductSelector ProductSelector { get; set; }

        /// <summary>
        /// Passed unchanged to the selector's Init on every SetProductData; stays null unless a
        /// caller assigns it.
        /// </summary>
        public Dictionary<Guid, Business.Product.SettingsEntry> LegacySettings { get; set; }

        #endregion
        #region Setter function of properties

        /// <summary>
        /// The Pastime opens first and is closed both at the end and on the throw path below. The
        /// new value must be a non-null GenericProductData, because ProductDataGeneric casts it and
        /// reads Business right after it is stored.
        /// </summary>
        private void SetProductData(IProductData value, bool rebuildMatrix)
        {
            Cursor.Current = Cursors.WaitCursor;

            this.OnBeforeSetProduct();
            if (this.ProductData != null)
            {
                //unsubscribe the Inputchanged event
                this.ProductDataGeneric.Business.StrategyChanged -= this.Business_StrategyChanged;
                this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;
                this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
                this.ProductDataGeneric.Business.Calculated -= this.Business_Calculated;
            }

            // Stored before the subscriptions below, which reach the new business object through
            // ProductDataGeneric.
            base.ProductData = value;

            this.ProductDataGeneric.Business.StrategyChanged += this.Business_StrategyChanged;
            this.ProductDataGeneric.Business.PropertyChanged += this.Business_PropertyChanged;
            this.ProductDataGeneric.Business.InputChanged += this.Business_InputChanged;
            this.ProductDataGeneric.Business.Calculated += this.Business_Calculated;

            // The dimension definition is looked up by the new order code's OrdercodeID.
            var dimensionsDefinition = DimensionsFactory.GetDimensionsDefinition(this.ProductDataGeneric.OrderCode.OrdercodeID);

            //set productdata to ProductSelector
            if (dimensionsDefinition == null || dimensionsDefinition.Dimensions == null || !(dimensionsDefinition.Dimensions is DimensionSetMatrix))
            {
                // A missing definition, missing dimensions or a non-matrix dimension set ends with
                // InvalidOperationException after the Pastime is closed and the cursor restored;
                // by then the new data is already stored and its handlers attached.
                this.OnAfterSetProduct();
                Cursor.Current = Cursors.Default;
                throw new InvalidOperationException();
            }

            // The as cast cannot yield null here because the type was checked above.
            this.ProductSelector.SetDimensions(dimensionsDefinition.Dimensions as DimensionSetMatrix);

            // rebuildMatrix is handed to Init, which is where the matrix rebuild flag takes
            // effect.
            this.ProductSelector.Init(this.ProductDataGeneric.Business, this.LegacySettings, rebuildMatrix, false);

            //set productdata to controls
            this.ControlInput.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Debug, true);
            // The result matrix control also receives the selector, unlike the other two controls.
            this.ControlOutput.SetData(this.ProductDataGeneric, this.ProductSelector);
            this.ControlOutputSelection.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Selection);

            // Guid.Empty means no accessory group; in that case Enabled is left unchanged.
            if (this.ProductDataGeneric.AccessoryGroupId != Guid.Empty)
            {
                //Prevent empty matrix when function is used by accessory and main product is not complete
                Enabled = false;
            }

            this.OnAfterSetProduct();
            Cursor.Current = Cursors.Default;
        }

        #endregion

        #endregion

        #region event --> Product

        /// <summary>
        /// Handles the orderCode change
        /// </summary>
        /// <param name="message">Message to handle</param>
        public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
        {
            // The base handler runs first, then the message's order code is written to the
            // business object and the change is broadcast on the module channel.
            base.OnOrderCodeChanged(message);

            this.ProductDataGeneric.Business.Ordercode = message.OrderCode.GetOriginalOrderCode<Core.Model.IOC.IOrderCode>();

            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        private void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // Strategy and input changes both only refresh the media viewer.
            this.UpdateMediaViewer();
        }

        private void Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            this.UpdateMediaViewer();
        }

        /// <summary>
        /// Handles the strategy change
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"><see cref="PropertyChangedEventArgs"/></param>
        public void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // A StrategyId change re-runs SetProductData with the current data and rebuildMatrix
            // true; other names are ignored.
            if (e.PropertyName == nameof(IProduct.StrategyId))
            {
                this.SetProductData(this.ProductData, true);

                return;
            }
        }

        private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // A ReduceView change resets the page with a matrix rebuild; CurrentItem changes send
            // the messages and refill the selection output; anything else is ignored.
            if (e.PropertyName == nameof(ProductSelector.ReduceView))
            {
                this.SetProductData(this.ProductData, true);
                return;
            }

            if (e.PropertyName != nameof(ProductSelector.CurrentItem))
            {
                return;
            }

            this.OnDataChangedMessage(this.ProductData);
            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
            this.ControlOutputSelection.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Selection);
        }

        private void Business_Calculated(object sender, System.EventArgs e)
        {
            // Keeps the selection output in step with each calculation of the business object.
            this.ControlOutputSelection.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Selection);
        }

        #endregion

        #region Initialize product Data

        protected override void InitializeTableLayout()
        {
            // Base layout runs first; clearing RowStyles then leaves exactly two rows at 35 and 65
            // percent.
            base.InitializeTableLayout();

            this.TableLayoutPanel.RowCount = 2;

            this.TableLayoutPanel.RowStyles.Clear();
            this.TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 35F));
            this.TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 65F));
        }

        protected override Control CreateInputControl() => this.ControlInput;

        protected override Control CreateResultLeftControl()
        {
            // A new GroupControl is built on each call and ControlOutput is moved into it;
            // InitializeResultLeftControl is its caller here.
            GroupControl groupControl = new()
            {
                Dock = DockStyle.Fill,
                Padding = new Padding(3),
                Text = "Results",
            };
            groupControl.Controls.Add(this.ControlOutput);
            this.ControlOutput.Dock = DockStyle.Fill;

            return groupControl;
        }

        protected override Control CreateResultRightControl() => this.ControlOutputSelection;

        protected override void InitializeMediaViewer()
        {
            if (this.ProductData == null)
            {
                return;
            }

            // ProductData must be a GenericProductData here; the viewer title is the series alias.
            var orderCode = ((GenericProductData)this.ProductData).OrderCode;

            this.mediaViewer.Text = orderCode.SerieAlias;

            mediaViewer.Media = GetMedia(orderCode);
            // Fill docking overrides the location and size set in InitializeComponent.
            this.mediaViewer.Dock = DockStyle.Fill;
        }

        protected override void InitializeResultLeftControl()
        {
            Control control = CreateResultLeftControl();

            if (control == null)
            {
                return;
            }

            // The grouped results go into Panel1 and the split container is made visible.
            this.SplitContainerCtrl.Panel1.Controls.Add(control);

            this.SplitContainerCtrl.Visible = true;

            control.Dock = DockStyle.Fill;
        }

        protected override void InitializeResultRightControl()
        {
            Control control = CreateResultRightControl();

            if (control == null)
            {
                return;
            }
            // Unlike the debug page, the right control is docked before it is added to Panel2.
            control.Dock = DockStyle.Fill;

            this.SplitContainerCtrl.Panel2.Controls.Add(control);

            this.SplitContainerCtrl.SplitterPosition = 332;
        }

        protected override MediaCollection GetMedia(Core.Model.IOC.IOrderCode orderCode)
        {
            // Media are loaded for the order code's series from the repository resolved through
            // the service locator.
            MediaCollection allMedia = MediaCollection.Parse(ServiceLocator.Current.GetInstance<IMediumRepository>().GetBySeries(orderCode.Serie));

            // An empty series yields null rather than an empty collection.
            if (allMedia.Count == 0)
            {
                return null;
            }

            foreach (var mediaItem in allMedia)
            {
                this.EnableDisableMedium(mediaItem, orderCode);
            }

            return allMedia;
        }

        protected override void EnableDisableMedium(Core.Model.Media.MediaItem mediaItem, Core.Model.IOC.IOrderCode orderCode)
        {
            // Validity comes from the product data's IsPhotoKeyValid with the item's photo key and
            // type.
            mediaItem.IsValid = ((GenericProductData)this.ProductData).IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        #endregion

        #region event --> Control

        private void OnDisposing(bool disposing)
        {
            if (this._disposed == false && disposing)
            {
                // Every unsubscription dereferences ProductData, so they run only when it is
                // set.
                if (this.ProductData != null)
                {
                    this.ProductDataGeneric.Business.StrategyChanged -= this.Business_StrategyChanged;
                    this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;
                    this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
                    this.ProductDataGeneric.Business.Calculated -= this.Business_Calculated;
                }

                // Each child is disposed and its property cleared, so later code sees null.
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

                if (this.ControlOutputSelection != null)
                {
                    this.ControlOutputSelection.Dispose();
                    this.ControlOutputSelection = null;
                }

                // The selector is detached from its PropertyChanged handler, disposed and cleared.
                if (this.ProductSelector != null)
                {
                    this.ProductSelector.PropertyChanged -= this.ProductSelector_PropertyChanged;

                    this.ProductSelector.Dispose();
                    this.ProductSelector = null;
                }

                // The product Pastime is disposed if a setup is still open.
                this._pastimeProduct?.Dispose();

                this._disposed = true;
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">if set to <c>true</c> [disposing].</param>
        protected override void Dispose(bool disposing)
        {
            // Disposing components disposes the child controls and the disposer component added in
            // the constructor before the base cleanup.
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Code der vom Windows Form-Designer generiert wird

        /// <summary>
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // mediaViewer
            // 
            this.mediaViewer.Location = new System.Drawing.Point(6, 25);
            this.mediaViewer.Size = new System.Drawing.Size(320, 260);
            // 
            // GenericProductPage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "GenericPage";
            this.Size = new System.Drawing.Size(847, 549);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
