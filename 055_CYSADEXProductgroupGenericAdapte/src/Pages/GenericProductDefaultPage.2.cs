/*
 * A product page that lays out generic product data in a table: an input control, an output
 * control, a right-hand result control and a media viewer. The table is arranged horizontally or
 * vertically, first from the units settings and later from layout messages. Assigning ProductData
 * moves the business event handlers from the old object to the new one, initializes the selector
 * and loads data into the child controls. Business and selector events refresh the media viewer
 * and the right result control, or broadcast data-changed and order-code messages. Acoustic
 * results switch the split container's panels and rebuild a chart tab, and disposal runs
 * DisposeControls once from either path.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CommonServiceLocator;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.GenericProduct;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Productgroup.FilterExt;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using CYSADEX.Business.Product.ObjectSelectors;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    public class GenericProductDefaultPage : ProductPage
    {
        #region Fields

        private ITranslatingService _translationService;
        /// <summary>
        /// Lets DisposeControls run only once, although both Dispose and the DisposerComponent in
        /// components call it.
        /// </summary>
        private bool _Disposed;
        private IContainer components;

        #endregion

        #region Properties

        /// <summary>
        /// The setter goes through SetProductData, so every assignment rewires the events and
        /// reloads the child controls, while the getter returns the stored base value.
        /// </summary>
        public override IProductData ProductData
        {
            get { return base.ProductData; }
            set { SetProductData(value); }
        }

        /// <summary>
        /// A direct cast, so it throws if base.ProductData holds data that is not
        /// GenericProductData.
        /// </summary>
        private GenericProductData ProductDataGeneric
        {
            get { return (GenericProductData)base.ProductData; }
        }

        protected GenericInput ControlInput { get; set; }
        protected GenericOutput ControlOutput { get; set; }
        protected GenericOutputAcoustic ControlAcoustics { get; set; }
        protected PressureDiagram ControlPressureDiagram { get; set; }
        protected IDefaultProductSelector ProductSelector { get; set; }

        #endregion

        /// <summary>
        /// Starts as true and stays true in the development environment, because the constructor
        /// returns before it reads the settings.
        /// </summary>
        private bool _horizontalLayout = true;

        #region CTOR

        public GenericProductDefaultPage()
        {
            InitializeComponent();

            // Returning here creates no services, selector or child controls, so those properties
            // stay null in this environment.
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            // Only the initial layout comes from the settings; OnProductPageLayoutChanged replaces
            // it later.
            _horizontalLayout = settingsService.GetUnsavedSettings<SettingsUnitsData>(null).HorizontalLayout;

            // InitializeComponent never creates the container, so it is made here when it is
            // needed.
            if (components == null)
            {
                components = new Container();
            }

            // OnDisposing is handed to the DisposerComponent, so disposing the container also runs
            // DisposeControls.
            components.Add(new DisposerComponent(OnDisposing));

            // This handler is removed again in DisposeControls before the selector is disposed.
            ProductSelector = ProductFactory.GetDefaultProductSelector();
            ((INotifyPropertyChanged)ProductSelector).PropertyChanged += new PropertyChangedEventHandler(ProductSelector_PropertyChanged);

            // Each child control is added to components, so it is disposed together with the
            // container.
            ControlInput = new GenericInput { Dock = DockStyle.Fill, AutoScroll = true };
            components.Add(ControlInput);

            ControlOutput = new GenericOutput { Dock = DockStyle.Fill, AutoScroll = true };
            components.Add(ControlOutput);

            ControlAcoustics = new GenericOutputAcoustic { Dock = DockStyle.Fill, AutoScroll = true };
            components.Add(ControlAcoustics);

            ControlPressureDiagram = new PressureDiagram { Dock = DockStyle.Fill, AutoScroll = true };
            components.Add(ControlPressureDiagram);

            _translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
        }

        #endregion

        #region Methods

        private void SetProductData(IProductData value)
        {
            Cursor.Current = Cursors.WaitCursor;

            // Detaching from the previous business object stops it from driving this page. When
            // the same object is assigned again, the handlers are not stacked.
            if (ProductData != null)
            {
                ProductDataGeneric.Business.StrategyChanged -= new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
                ((INotifyPropertyChanged)ProductDataGeneric.Business).PropertyChanged -= new PropertyChangedEventHandler(Business_PropertyChanged);
                ProductDataGeneric.Business.InputChanged -= new EventHandler<ProductInputChangedEventArgs>(Business_InputChanged);
                ProductDataGeneric.Business.AccessoryChanged -= new EventHandler<EventArgs>(Business_AccessoryChanged);
            }

            // This must be set before the lines below, because ProductDataGeneric reads
            // base.ProductData. From here on the value must be a non-null GenericProductData.
            base.ProductData = value;

            ProductDataGeneric.Business.StrategyChanged += new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
            ((INotifyPropertyChanged)ProductDataGeneric.Business).PropertyChanged += new PropertyChangedEventHandler(Business_PropertyChanged);
            ProductDataGeneric.Business.InputChanged += new EventHandler<ProductInputChangedEventArgs>(Business_InputChanged);
            ProductDataGeneric.Business.AccessoryChanged += new EventHandler<EventArgs>(Business_AccessoryChanged);

            ProductSelector.Init(ProductDataGeneric.Business, null, false);

            ControlInput.SetData(ProductDataGeneric, TechnicalPropertyMode.InputView, false);
            ControlOutput.SetData(ProductDataGeneric, TechnicalPropertyMode.OutputView);
            ControlAcoustics.SetData(ProductDataGeneric);


            // Matches the widths of the input and output controls. Example: input minimum width
            // 300 and output 250, so the input keeps its minimum size and the output is adapted to
            // width 300. When the widths are equal, neither branch runs.
            var sizeInput = ControlInput.GetMinSize();
            var sizeOutput = ControlOutput.GetMinSize();

            if (sizeInput.Width > sizeOutput.Width)
            {
                ControlInput.SetCurrentMinSize(sizeInput);
                ControlOutput.AdaptWidth(new Size(sizeInput.Width, 0));
            }
            else if (sizeOutput.Width > sizeInput.Width)
            {
                ControlInput.SetCurrentMinSize(sizeOutput);
                ControlInput.AdaptWidth(new Size(sizeOutput.Width, 0));
            }

            //If this data is accessory
            if (ProductDataGeneric.AccessoryGroupId != Guid.Empty)
            {
                Enabled = false;
            }

            Cursor.Current = Cursors.Default;
        }

        public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
        {
            base.OnOrderCodeChanged(message);

            //Nessasary to get the correct complete ordercode
            ProductDataGeneric.Business.Ordercode = message.OrderCode.GetOriginalOrderCode<CYSADEX.Core.Model.IOC.IOrderCode>();

            // The order code is rebroadcast on the generic module's channel only after the
            // business object holds the updated code.
            SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        private void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            UpdateMediaViewer();
        }

        private void Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            UpdateMediaViewer();
            InitializeResultRightControl();
        }

        public void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // A strategy change reruns SetProductData with the same data. This rewires the
            // handlers once more and reloads every child control for the new strategy.
            if (e.PropertyName == "StrategyId")
            {
                SetProductData(this.ProductData);
            }
        }

        private void Business_AccessoryChanged(object sender, EventArgs e)
        {
            UpdateMediaViewer();
        }

        private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only CurrentItem changes react here: first the data-changed notice, then the
            // order-code message.
            if (e.PropertyName == "CurrentItem")
            {
                OnDataChangedMessage(ProductData);

                SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
            }
        }

        protected override void OnProductPageLayoutChanged(ProductPageLayoutChangedMessage message)
        {
            // The flag is stored before InitializeControls, because the layout methods below
            // branch on it.
            _horizontalLayout = message.HorizontalLayout;
            InitializeControls();
        }

        protected override Control CreateInputControl()
        {
            return ControlInput;
        }

        protected override Control CreateResultLeftControl()
        {
            return ControlOutput;
        }

        protected override Control CreateResultRightControl()
        {
            // The pressure diagram is used only when the product type equals "FilterExt" and the
            // description contains one of the three case-sensitive substrings. Every other product
            // gets the acoustic control.
            if (ProductDataGeneric.Business.Ordercode.ProductType.Equals("FilterExt"))
            {
                if (ProductDataGeneric.Business.Description.Contains("Pocket") ||
                    ProductDataGeneric.Business.Description.Contains("Mini pleat") || ProductDataGeneric.Business.Description.Contains("activated carbon filters"))
                {
                    return ControlPressureDiagram;
                }
            }
            return ControlAcoustics;
        }

        protected void InitializeHorizontalTableLayout()
        {
            TableLayoutPanel.ColumnCount = 3;

            // The fixed 338-pixel third column is added only when fewer than three styles exist,
            // so repeated calls do not pile up styles.
            if (TableLayoutPanel.ColumnStyles.Count < 3)
            {
                TableLayoutPanel.ColumnStyles.Add(new ColumnStyle
                {
                    SizeType = SizeType.Absolute,
                    Width = 338
                });
            }

            // Row 0 takes all of the height that is left, and row 1 is fixed at 175 pixels.
            TableLayoutPanel.RowStyles[0].SizeType = SizeType.Percent;
            TableLayoutPanel.RowStyles[0].Height = 100;

            TableLayoutPanel.RowStyles[1].SizeType = SizeType.Absolute;
            TableLayoutPanel.RowStyles[1].Height = 175;
        }

        protected void InitializeVerticalTableLayout()
        {
            TableLayoutPanel.ColumnCount = 2;

            TableLayoutPanel.RowStyles[0].SizeType = SizeType.Percent;
            TableLayoutPanel.RowStyles[0].Height = 55;

            TableLayoutPanel.RowStyles[1].SizeType = SizeType.Percent;
            TableLayoutPanel.RowStyles[1].Height = 45;

            // Column style 1 must already exist, because it is changed here, not added.
            TableLayoutPanel.ColumnStyles[1].SizeType = SizeType.Absolute;
            TableLayoutPanel.ColumnStyles[1].Width = 338;
        }

        protected override void InitializeTableLayout()
        {
            if (_horizontalLayout)
            {
                InitializeHorizontalTableLayout();
            }
            else
            {
                InitializeVerticalTableLayout();
            }

            // Every column except the last gets an equal percentage share. Example: horizontal has
            // 3 columns, so columns 0 and 1 get 50 each and column 2 keeps 338 pixels. Vertical
            // has 2 columns, so column 0 gets 100.
            for (int i = 0; i < TableLayoutPanel.ColumnCount - 1; i++)
            {
                TableLayoutPanel.ColumnStyles[i].SizeType = SizeType.Percent;
                TableLayoutPanel.ColumnStyles[i].Width = 100f / (TableLayoutPanel.ColumnCount - 1);
            }
        }

        protected override void InitializeMediaViewer()
        {
            // Without product data there is no order code, so the viewer is not placed.
            if (ProductData == null)
            {
                return;
            }

            var orderCode = ((AbstractProductData)ProductDataGeneric).OrderCode;

            mediaViewer.Text = orderCode.SerieAlias;
            mediaViewer.Media = GetMedia(orderCode);
            // The viewer's parent goes into row 0 of the last column, the fixed 338-pixel one:
            // column 2 in the horizontal layout and column 1 in the vertical one.
            TableLayoutPanel.Controls.Add(mediaViewer.Parent, _horizontalLayout ? 2 : 1, 0);
        }

        protected override void InitializeResultLeftControl()
        {
            var control = CreateResultLeftControl();

            if (control == null)
            {
                return;
            }
            // A WinForms control has only one parent. In the horizontal layout the later Add to
            // the table moves the control out of Panel1.
            SplitContainerCtrl.Panel1.Controls.Add(control);
            SplitContainerCtrl.Visible = true;

            control.Dock = DockStyle.Fill;

            if (_horizontalLayout)
            {
                TableLayoutPanel.Controls.Add(control, 1, 0);
            }
        }

        private void SetAcousticControlVisibility(GenericOutputAcoustic acoustic)
        {
            // With no grid content the split shows only Panel1. In the horizontal layout row 1
            // also collapses to 0, while the vertical layout keeps its height.
            if (!acoustic.HasGridContent())
            {
                SplitContainerCtrl.SplitterPosition = 0;
                SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Panel1;

                TableLayoutPanel.RowStyles[1].Height = _horizontalLayout ? 0 : TableLayoutPanel.RowStyles[1].Height;
                return;
            }

            // With grid content the vertical layout shows both panels, with the splitter at 332 if
            // it did not already show both. The horizontal layout restores row 1 to 175.
            if (SplitContainerCtrl.PanelVisibility != SplitPanelVisibility.Both && !_horizontalLayout)
            {
                SplitContainerCtrl.SplitterPosition = 332;
                SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Both;
            }
            else if (_horizontalLayout)
            {
                TableLayoutPanel.RowStyles[1].Height = 175;
            }

        }

        protected override void InitializeResultRightControl()
        {
            var control = CreateResultRightControl();

            if (control == null)
            {
                return;
            }

            // The split container spans every column of the current layout, whether 3 or 2.
            TableLayoutPanel.SetColumnSpan(SplitContainerCtrl, TableLayoutPanel.ColumnCount);

            // The horizontal layout puts the right control in Panel1 alone, and the vertical one
            // puts it in Panel2 with both panels shown.
            if (_horizontalLayout)
            {
                SplitContainerCtrl.Panel1.Controls.Add(control);
                SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Panel1;
            }
            else
            {
                SplitContainerCtrl.Panel2.Controls.Add(control);
                SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Both;
            }
            SplitContainerCtrl.SplitterPosition = 332;

            var acoustic = control as GenericOutputAcoustic;
            if (acoustic != null)
            {
                // This method runs again on every InputChanged, so removing before adding keeps
                // exactly one subscription.
                acoustic.Calculated -= GenericProductDefaultPage_Calculated;
                acoustic.Calculated += GenericProductDefaultPage_Calculated;
                SetAcousticControlVisibility(acoustic);

                if (acoustic.HasDiagramm())
                {
                    DrawDGDiagram();
                }
            }

            var pressureDiagram = control as PressureDiagram;
            if (pressureDiagram != null)
            {
                if (_horizontalLayout)
                {
                    // Only the horizontal layout docks the pressure diagram to the right, and
                    // otherwise it keeps its current docking.
                    control.Dock = DockStyle.Right;
                }
                SetDataDiagram(pressureDiagram);
            }



        }

        private void SetDataDiagram(PressureDiagram pressureDiagram)
        {
            // Each of these property ids must exist in the dictionary, otherwise the indexer
            // throws KeyNotFoundException.
            var dP = ProductDataGeneric.Business.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].Value;
            var dPFinal = ProductDataGeneric.Business.TechnicalPropertiesByIdDict[Guid.Parse("4e179781-43b0-4691-95a8-97d2ac423e63")].Value;
            var filtAnz = ProductDataGeneric.Business.TechnicalPropertiesByIdDict[Guid.Parse("cf60c6e7-afe7-4868-9035-43c3adbea6f6")].Value;
            var addFilKW = ProductDataGeneric.Business.TechnicalPropertiesByIdDict[Guid.Parse("ecf44528-eb17-4987-99b7-e7a88bdd128d")].Value;

            var WFA = ProductDataGeneric.Business.TechnicalPropertiesByIdDict[Guid.Parse("77b2ee6a-6ce1-411a-a2da-2fb61f6dbcd8")].Value;
            var addKurve = ProductDataGeneric.Business.TechnicalPropertiesByIdDict[Guid.Parse("0e06bc3d-2ce7-4c96-bf7c-8c301a1c3de4")].Value;


            // The values go to the diagram only when dP is not greater than dPFinal; otherwise it
            // keeps what it showed before. filtAnz is truncated to an int.
            if (dP <= dPFinal)
            {
                pressureDiagram.SetDataDiagrammGeneric(dP, dPFinal, (int)filtAnz, addFilKW, WFA, addKurve);
            }
        }

        public void DrawDGDiagram()
        {
            // Each call builds a new chart from the helper's series, and the tuple returned by
            // GeMaxValues is split into the two limits.
            var chartControlDg = new GenericDiagramControl();
            var helper = new DiagramHelper();
            var series = helper.GetSeriesForDg(ProductDataGeneric);
            var maxValues = helper.GeMaxValues();
            var (highestNR, highestDiff) = maxValues;

            chartControlDg.DrawDiagram(series, _horizontalLayout, highestNR, highestDiff);

            // Finds the first GroupControl in ControlAcoustics and the first XtraTabControl inside
            // it; First throws if either is missing.
            var xtraTabControl = ControlAcoustics.Controls
                .OfType<GroupControl>()
                .First().Controls.OfType<XtraTabControl>().First();

            // Remove previous diagram
            var previousPage = xtraTabControl.TabPages.FirstOrDefault(x => Equals(x.Tag, "chartControl"));
            // The tab tagged "chartControl" is removed first, so only one diagram tab exists after
            // each draw.
            xtraTabControl.TabPages.Remove(previousPage);

            // Create new chart control
            var pageTemplate = new XtraTabPage { Text = "Diffusionsgitter Diagram", Tag = "chartControl" };
            pageTemplate.Dock = DockStyle.Fill;
            xtraTabControl.TabPages.Add(pageTemplate);
            pageTemplate.Controls.Add(chartControlDg);
            chartControlDg.Dock = DockStyle.Fill;
            // Selects the tab just added, found again by its tag.
            xtraTabControl.SelectedTabPage = xtraTabControl.TabPages.FirstOrDefault(x => Equals(x.Tag, "chartControl"));

        }

        #region Events

        private void GenericProductDefaultPage_Calculated(object sender, EventArgs e)
        {
            var acoustic = sender as GenericOutputAcoustic;
            if (acoustic != null)
            {
                // After each calculation the panels are switched again, and the chart tab is
                // rebuilt or removed depending on whether there is diagram data.
                SetAcousticControlVisibility(acoustic);

                if (acoustic.HasDiagramm())
                {
                    DrawDGDiagram();
                }
                else
                {
                    acoustic.RemoveChartControl();
                }

            }

            // A PressureDiagram sender reloads the diagram values from the technical properties.
            var pressureDiagram = sender as PressureDiagram;
            if (pressureDiagram != null)
            {
                SetDataDiagram(pressureDiagram);
            }
        }

        #endregion

        protected override CYSADEX.Core.Model.Media.MediaCollection GetMedia(CYSADEX.Core.Model.IOC.IOrderCode orderCode)
        {
            // Media are looked up by the order code's series. An empty result returns null, not an
            // empty collection.
            var media = CYSADEX.Core.Model.Media.MediaCollection.Parse(ServiceLocator.Current.GetInstance<IMediumRepository>().GetBySeries(orderCode.Serie));
            if (media.Count == 0)
            {
                return null;
            }

            foreach (var mediaItem in media)
            {
                // Each item is marked valid or not before the collection is returned.
                EnableDisableMedium(mediaItem, orderCode);
            }
            return media;
        }

        /// <summary>
        /// Enables or disables the medium.
        /// </summary>
        /// <param name="mediaItem">The medium.</param>
        protected override void EnableDisableMedium(CYSADEX.Core.Model.Media.MediaItem mediaItem, CYSADEX.Core.Model.IOC.IOrderCode orderCode)
        {
            // Validity comes only from the product data's check of the item's photo key and type;
            // orderCode is not read.
            mediaItem.IsValid = ((AbstractProductData)ProductDataGeneric).IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        protected override void UpdateMediaViewerDynamicImages(CYSADEX.Core.Model.Media.MediaItem mediaItem)

        {
            try
            {
                // The painter is resolved by the product type as its key.
                var media_painter =
                    ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.Objects.IMediaPainter>(ProductDataGeneric
                        .Business.Ordercode.ProductType);

                if (media_painter != null)
                {
                    // Both images are produced from the same business object.
                    mediaItem.ImageSmall = media_painter.SmallImage(ProductDataGeneric.Business);
                    mediaItem.ImageLarge = media_painter.LargeImage(ProductDataGeneric.Business);
                }
            }
            catch (Exception)
            {
            }
        }

        #region Disposal

        private void DisposeControls(bool disposing)
        {
            if (_Disposed)
            {
                return;
            }

            // Managed cleanup runs only when disposing is true. _Disposed is still set when it is
            // false, so a later call does nothing.
            if (disposing)
            {
                // The same four handlers that SetProductData attached are removed here.
                if (ProductData != null)
                {
                    ProductDataGeneric.Business.StrategyChanged -= new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
                    ((INotifyPropertyChanged)ProductDataGeneric.Business).PropertyChanged -= new PropertyChangedEventHandler(Business_PropertyChanged);
                    ProductDataGeneric.Business.InputChanged -= new EventHandler<ProductInputChangedEventArgs>(Business_InputChanged);
                    ProductDataGeneric.Business.AccessoryChanged -= new EventHandler<EventArgs>(Business_AccessoryChanged);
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
                    ((INotifyPropertyChanged)ProductSelector).PropertyChanged -= new PropertyChangedEventHandler(ProductSelector_PropertyChanged);

                    ProductSelector.Dispose();
                    ProductSelector = null;
                }
            }

            _Disposed = true;
        }

        /// <summary>
        /// Callback handed to the DisposerComponent, so disposing the container also cleans up the
        /// child controls.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            DisposeControls(disposing);
        }

        protected override void Dispose(bool disposing)
        {
            // DisposeControls runs before the container is disposed. When the container then calls
            // OnDisposing, _Disposed makes that call return at once.
            DisposeControls(disposing);
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #endregion

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            TableLayoutPanel.RowStyles.Clear();
            TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 55F));
            TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 45F));

            SuspendLayout();

            // 
            // mediaViewer
            // 
            this.mediaViewer.Location = new System.Drawing.Point(6, 25);
            this.mediaViewer.Size = new System.Drawing.Size(320, 260);

            // 
            // ProductPageControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;

            this.Name = "GenericProductDefaultPage";
            this.Size = new System.Drawing.Size(847, 549);
            ResumeLayout(false);
        }

    }
}
