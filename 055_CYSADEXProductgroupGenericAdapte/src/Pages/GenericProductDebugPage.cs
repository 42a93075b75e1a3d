using DevExpress.XtraEditors;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model.Media;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Settings;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using CommonServiceLocator;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    using GenericAdapter.Data;
    using GenericAdapter.Module;
    using GenericAdapter.Properties;

    /// <summary>
    ///  This class serves to show the product page for debugging with the input and resulting output.
    /// </summary>
    public class GenericProductDebugPage : ProductPage
    {
        #region Fields

        /// <summary>
        /// Guards OnDisposing so its cleanup runs at most once; later calls return at once.
        /// </summary>
        private bool _Disposed;

        /// <summary>
        /// Holds the child controls and the disposer component registered in the constructor;
        /// Dispose(bool) disposes it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="GenericProductDebugPage"/> class.
        /// </summary>
        public GenericProductDebugPage()
        {
            // The InitializeComponent shown never assigns components, so the check below creates
            // the container.
            this.InitializeComponent();

            if (this.components == null)
            {
                this.components = new System.ComponentModel.Container();
            }

            // OnDisposing is wrapped in a DisposerComponent kept in components, so it is tied to
            // the container that Dispose(bool) disposes.
            this.components.Add(new DisposerComponent(this.OnDisposing));

            // The selector is subscribed before any product data exists; it only gets a business
            // object later, in SetProductData via Init.
            this.ProductSelector = ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.IProductFactory>().GetDefaultProductSelector();

            this.ProductSelector.PropertyChanged += this.ProductSelector_PropertyChanged;

            // Each child control is created once here and reused for every product data set later;
            // the Create* overrides return these same instances.
            this.ControlInput = new GenericInput
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };
            this.components.Add(this.ControlInput);

            this.ControlOutput = new GenericDebugOutput
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };
            this.components.Add(this.ControlOutput);

            this.ControlAcoustics = new GenericOutputAcoustic
            {
                Dock = DockStyle.Fill,
                AutoScroll = true
            };
            this.components.Add(this.ControlAcoustics);
        }

        #endregion

        #region Properties

        #region Product Data

        /// <summary>
        /// The setter routes through SetProductData so event wiring, selector and controls follow
        /// the new value; the getter returns the base value unchanged.
        /// </summary>
        public override IProductData ProductData
        {
            get => base.ProductData;
            set => this.SetProductData(value);
        }

        /// <summary>
        /// Get generic ProductData
        /// </summary>
        private GenericProductData ProductDataGeneric => (GenericProductData)this.ProductData;

        #endregion

        #region Control properties

        protected GenericInput ControlInput { get; set; }

        protected GenericDebugOutput ControlOutput { get; set; }

        protected GenericOutputAcoustic ControlAcoustics { get; set; }

        #endregion

        #region Model properties

        protected IDefaultProductSelector ProductSelector { get; set; }

        #endregion

        #endregion

        #region Methods

        #region Setter function of properties

        /// <summary>
        /// Order matters: old handlers are removed before the base value is replaced, because
        /// ProductDataGeneric reads ProductData; when Business_PropertyChanged passes the current
        /// data back in, the -= first keeps each handler attached once instead of twice. The value
        /// must be a non-null GenericProductData, or the cast or the Business access below throws.
        /// </summary>
        private void SetProductData(IProductData value)
        {
            Cursor.Current = Cursors.WaitCursor;

            if (this.ProductData != null)
            {
                this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;

                //unsubscribe the Inputchanged event
                this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
            }

            // Must run before the subscriptions below, which reach the new business object through
            // ProductDataGeneric.
            base.ProductData = value;

            //subscribe the Inputchanged event
            this.ProductDataGeneric.Business.PropertyChanged += this.Business_PropertyChanged;
            this.ProductDataGeneric.Business.InputChanged += this.Business_InputChanged;

            //set productdata to ProductSelector
            this.ProductSelector.Init(this.ProductDataGeneric.Business, null, false, false);

            //set productdata to all controls
            this.ControlInput.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Debug, false);
            // The output and acoustic controls receive the same GenericProductData instance as the
            // input control.
            this.ControlOutput.SetData(this.ProductDataGeneric);
            this.ControlAcoustics.SetData(this.ProductDataGeneric);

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
            // The base handler runs first, then the order code taken from the message is written
            // to the business object, then the change is broadcast on the module channel.
            base.OnOrderCodeChanged(message);

            this.ProductDataGeneric.Business.Ordercode = message.OrderCode.GetOriginalOrderCode<Core.Model.IOC.IOrderCode>();

            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        /// <summary>
        /// Refreshes the media viewer on every input change of the business object; the event
        /// arguments are not read.
        /// </summary>
        private void Business_InputChanged(object sender, Business.Product.Objects.ProductInputChangedEventArgs e)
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
            // Only StrategyId reacts: SetProductData is re-run with the current data, which
            // re-attaches handlers, re-initializes the selector and refills the controls. Every
            // other property name is ignored.
            if (e.PropertyName == nameof(IProduct.StrategyId))
            {
                this.SetProductData(this.ProductData);

                return;
            }
        }

        private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only CurrentItem changes of the selector go on to the messages below.
            if (e.PropertyName != nameof(ProductSelector.CurrentItem))
            {
                return;
            }

            this.OnDataChangedMessage(this.ProductData);
            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        #endregion

        #region Initialize product Data

        /// <summary>
        /// Returns the instance built in the constructor, not a new control.
        /// </summary>
        protected override Control CreateInputControl() => this.ControlInput;

        protected override Control CreateResultLeftControl() => this.ControlOutput;

        protected override Control CreateResultRightControl() => this.ControlAcoustics;

        /// <summary>
        /// Does nothing until product data is set; the viewer title is the series alias of the
        /// current order code.
        /// </summary>
        protected override void InitializeMediaViewer()
        {
            if (this.ProductData == null)
            {
                return;
            }

            var orderCode = ((GenericProductData)this.ProductData).OrderCode;

            this.mediaViewer.Text = orderCode.SerieAlias;

            // GetMedia returns null when the series has no media, so the viewer may receive null.
            mediaViewer.Media = GetMedia(orderCode);
        }

        protected override void InitializeResultLeftControl()
        {
            var control = this.CreateResultLeftControl();

            if (control == null)
            {
                return;
            }

            // The left result control goes into Panel1; the split container is made visible and
            // the control filled after it is added.
            this.SplitContainerCtrl.Panel1.Controls.Add(control);

            this.SplitContainerCtrl.Visible = true;

            control.Dock = DockStyle.Fill;
        }

        protected override void InitializeResultRightControl()
        {
            var control = this.CreateResultRightControl();

            if (control == null)
            {
                return;
            }

            this.SplitContainerCtrl.Panel2.Controls.Add(control);

            // The splitter is set to a fixed position of 332 once the right control is in place.
            this.SplitContainerCtrl.SplitterPosition = 332;
        }

        /// <summary>
        /// Gets the media.
        /// </summary>
        /// <param name="orderCode"></param>
        /// <returns>
        /// The <see cref="MediaCollection" />.
        /// </returns>
        protected override MediaCollection GetMedia(Core.Model.IOC.IOrderCode orderCode)
        {
            // Media are loaded for the order code's series from the repository resolved through
            // the service locator.
            var allMedia = MediaCollection.Parse(ServiceLocator.Current.GetInstance<IMediumRepository>().GetBySeries(orderCode.Serie));

            // An empty series yields null, not an empty collection.
            if (allMedia.Count == 0)
            {
                return null;
            }

            foreach (var mediaItem in allMedia)
            {
                // Each item's validity is recomputed against the current product data before the
                // collection is returned.
                this.EnableDisableMedium(mediaItem, orderCode);
            }

            return allMedia;
        }

        /// <summary>
        /// Checks if media is enabled depending on the state of the OrderCode/ProductData
        /// </summary>
        /// <param name="mediaItem">The media that should be enabled/disabled</param>
        /// <param name="orderCode">The current OrderCode</param>
        protected override void EnableDisableMedium(Core.Model.Media.MediaItem mediaItem, Core.Model.IOC.IOrderCode orderCode)
        {
            // Validity comes from the product data's IsPhotoKeyValid with the item's photo key and
            // type; ProductData must be a GenericProductData here.
            mediaItem.IsValid = ((GenericProductData)this.ProductData).IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        #endregion

        #region event --> Control

        /// <summary>
        /// When disposing is true, detaches the business and selector handlers and disposes and
        /// clears the three child controls and the selector; _Disposed is set in either case, so a
        /// later call does nothing.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (this._Disposed)
            {
                return;
            }

            if (disposing)
            {
                // Skipped when no product data was ever set, since ProductDataGeneric.Business
                // would throw on null.
                if (this.ProductData != null)
                {
                    this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;

                    //unsubscribe the Inputchanged event
                    this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
                }

                if (this.ControlInput != null)
                {
                    this.ControlInput.Dispose();
                    // Clearing the property means any later cleanup sees null and does not dispose
                    // it again.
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

                if (this.ProductSelector != null)
                {
                    this.ProductSelector.PropertyChanged -= this.ProductSelector_PropertyChanged;

                    this.ProductSelector.Dispose();
                    this.ProductSelector = null;
                }
            }

            this._Disposed = true;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">if set to <c>true</c> [disposing].</param>
        protected override void Dispose(bool disposing)
        {
            // Disposing components disposes the child controls and the disposer component added in
            // the constructor before the base cleanup runs.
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
            this.TableLayoutPanel.RowStyles.Clear();

            this.SuspendLayout();
            // 
            // mediaViewer
            // 
            this.mediaViewer.Location = new global::System.Drawing.Point(6, 25);
            this.mediaViewer.Size = new global::System.Drawing.Size(320, 260);
            // 
            // GenericProductPage
            // 
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "GenericProductDefaultPage";
            this.Size = new global::System.Drawing.Size(847, 549);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
