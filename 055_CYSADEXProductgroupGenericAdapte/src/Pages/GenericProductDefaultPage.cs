/*
 * Builds the default product page for generic products: an input panel, a left result panel, and a
 * right panel that is either an acoustic panel or a pressure diagram, laid out horizontally or
 * vertically inside the inherited table and split container. Setting ProductData subscribes the
 * page to the product's business events, loads all panels and lines up their widths. Later
 * strategy, input and accessory changes refresh the media viewer, and input changes also rebuild
 * the right panel. When the acoustic panel finishes a calculation, an air jet or diffuser grille
 * chart tab is drawn into it. Child controls are owned by the components container and released
 * through a guarded disposal path.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;

    using CommonServiceLocator;
    
    using DevExpress.Utils;
    using DevExpress.XtraCharts;
    using DevExpress.XtraCharts.Native;
    using DevExpress.XtraEditors;
    using DevExpress.XtraTab;

    using CYSADEX.Business.Product.ObjectSelectors;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Common;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core;
    using CYSADEX.Core.Extensions;
    using CYSADEX.Core.Forms;
    using CYSADEX.Core.Forms.Controls.AirjetDiagram;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.Media;
    using CYSADEX.Core.Model.Positions;
    using CYSADEX.Core.ProductData.Services;
    using CYSADEX.Core.Settings;
    using CYSADEX.Core.Settings.Data;
    using CYSADEX.Data;
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Productgroup.FilterExt;
    using CYSADEX.Productgroup.GenericAdapter.Data;
    using CYSADEX.Productgroup.GenericAdapter.Module;
    using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;

    /// <summary>
    /// General product default page
    /// </summary>
    public class GenericProductDefaultPage : ProductPage
    {
        /// <summary>
        /// Resolved in the constructor and used only to translate the air jet tab caption, so it
        /// stays null in the development environment.
        /// </summary>
        private ITranslatingService _translationService;
        /// <summary>
        /// Set by DisposeControls so that a second call, from Dispose or from the disposer
        /// callback, does nothing.
        /// </summary>
        private bool _Disposed;
        /// <summary>
        /// Container that owns the disposer callback and every child panel created in the
        /// constructor.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Starts as true but is replaced by the stored unit settings in the constructor and by
        /// layout-changed messages. Every layout method branches on it.
        /// </summary>
        private bool _horizontalLayout = true;

        /// <summary>Default constructors.</summary>
        public GenericProductDefaultPage()
        {
            this.InitializeComponent();

            // In the development environment the page returns right after the designer setup, so
            // no services are resolved and every panel and the product selector stay null.
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            // Reads the layout preference from the unsaved settings, so an unsaved change already
            // takes effect here.
            this._horizontalLayout = settingsService.GetUnsavedSettings<SettingsUnitsData>().HorizontalLayout;

            // InitializeComponent never creates this container, so it is created here before
            // anything is added to it.
            if (this.components == null)
            {
                this.components = new System.ComponentModel.Container();
            }

            // The disposer component is given OnDisposing, which ties the unhooking and disposal
            // in DisposeControls to the container's disposal.
            this.components.Add(new DisposerComponent(this.OnDisposing));

            this.ProductSelector = ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.IProductFactory>().GetDefaultProductSelector();
            // Only CurrentItem changes are acted on; see ProductSelector_PropertyChanged.
            this.ProductSelector.PropertyChanged += this.ProductSelector_PropertyChanged;

            this.ControlInput = new GenericInput() { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlInput);

            this.ControlOutput = new GenericOutput() { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlOutput);

            this.ControlAcoustics = new GenericOutputAcoustic() { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlAcoustics);

            this.ControlPressureDiagram = new PressureDiagram() { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlPressureDiagram);

            this.ControlAirjetDiagram = new AirjetDiagramControl() { Dock = DockStyle.Fill, AutoScroll = true };
            this.components.Add(this.ControlAirjetDiagram);

            this._translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
        }

        /// <summary>Gets or sets the product data.</summary>
        /// <value>The product data.</value>
        public override IProductData ProductData
        {
            get
            {
                return base.ProductData;
            }
            set
            {
                // Every assignment goes through SetProductData, which moves the event
                // subscriptions and reloads the panels.
                this.SetProductData(value);
            }
        }

        /// <summary>Gets the product data.</summary>
        /// <value>The product data.</value>
        private GenericProductData ProductDataGeneric => (GenericProductData)this.ProductData;

        /// <summary>Gets or sets the input panel.</summary>
        /// <value>The input panel.</value>
        protected GenericInput ControlInput { get; set; }

        /// <summary>Gets or sets the output panel.</summary>
        /// <value>The output panel.</value>
        protected GenericOutput ControlOutput { get; set; }

        /// <summary>Gets or sets the output acoustic panel.</summary>
        /// <value>The output acoustic panel.</value>
        protected GenericOutputAcoustic ControlAcoustics { get; set; }

        /// <summary>
        /// Right-hand panel used instead of the acoustic panel for the FilterExt products picked
        /// out in CreateResultRightControl.
        /// </summary>
        protected PressureDiagram ControlPressureDiagram { get; set; }

        /// <summary>
        /// Gets or sets the product selector.
        /// </summary>
        /// <value>The product selector.</value>
        protected IDefaultProductSelector ProductSelector { get; set; }

        /// <summary>
        /// Created and owned by the components container. DrawPCDDiagram builds its own new
        /// AirjetDiagramControl for each chart instead of using this one.
        /// </summary>
        protected AirjetDiagramControl ControlAirjetDiagram { get; set; }

        /// <summary>Sets the product data.</summary>
        /// <param name="value">The value.</param>
        private void SetProductData(IProductData value)
        {
            // Shows the wait cursor while the panels are reloaded, and the default cursor is
            // restored at the end of this method.
            Cursor.Current = Cursors.WaitCursor;

            if (this.ProductData != null)
            {
                // Unregister events.
                this.ProductDataGeneric.Business.StrategyChanged -= this.Business_StrategyChanged;
                // Handlers are removed from the previous business object before replacing the
                // data. Without this, the old product would keep calling into this page and a
                // reload would stack duplicate handlers.
                this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;
                this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
                this.ProductDataGeneric.Business.AccessoryChanged -= this.Business_AccessoryChanged;
            }

            // From here on ProductDataGeneric refers to the new value, so the value is expected to
            // be a non-null GenericProductData.
            base.ProductData = value;

            // Register events.
            this.ProductDataGeneric.Business.StrategyChanged += this.Business_StrategyChanged;
            this.ProductDataGeneric.Business.PropertyChanged += this.Business_PropertyChanged;
            this.ProductDataGeneric.Business.InputChanged += this.Business_InputChanged;
            this.ProductDataGeneric.Business.AccessoryChanged += this.Business_AccessoryChanged;

            // Points the product selector at the new business object before the panels are filled.
            this.ProductSelector.Init(this.ProductDataGeneric.Business, legacySettings: null);

            this.ControlInput.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Input);
            this.ControlOutput.SetData(this.ProductDataGeneric, TechnicalPropertyMode.Output);
            this.ControlAcoustics.SetData(this.ProductDataGeneric);

            // Both panels report a minimum size, and the wider one sets the width for both. For
            // example, input 420 and output 380 make the input keep 420 and the output adapt to a
            // width of 420.
            Size sizeInputControl = this.ControlInput.GetMinSize();
            Size sizeOutputControl = this.ControlOutput.GetMinSize();
            if (sizeInputControl.Width > sizeOutputControl.Width)
            {
                this.ControlInput.SetCurrentMinSize(sizeInputControl);
                this.ControlOutput.AdaptWidth(new Size(sizeInputControl.Width, 0));
            }
            else if (sizeOutputControl.Width > sizeInputControl.Width)
            {
                // When the output is wider, the input takes the output's minimum size and width.
                // If both widths are equal, neither branch runs and no panel is changed.
                this.ControlInput.SetCurrentMinSize(sizeOutputControl);
                this.ControlInput.AdaptWidth(new Size(sizeOutputControl.Width, 0));
            }

            // Products that belong to an accessory group get a disabled page.
            if (this.ProductDataGeneric.AccessoryGroupId != Guid.Empty)
            {
                Enabled = false;
            }

            Cursor.Current = Cursors.Default;
        }

        /// <summary>Takes over the changed order code and forwards it.</summary>
        /// <param name="message">The message.</param>
        public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
        {
            base.OnOrderCodeChanged(message);

            // Stores the message's order code on the business object, then rebroadcasts the change
            // on the generic module's channel.
            this.ProductDataGeneric.Business.Ordercode = message.OrderCode.GetOriginalOrderCode<IOrderCode>();
            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        /// <summary>Event handler. Called by Business for strategy changed events.</summary>
        /// <param name="sender">Source of the event.</param>
        /// <param name="e">Event information.</param>
        private void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // A strategy change can change which media are valid, so the viewer is refreshed.
            this.UpdateMediaViewer();
        }

        /// <summary>Event handler. Called by Business for input changed events.</summary>
        /// <param name="sender">Source of the event.</param>
        /// <param name="e">Event information.</param>
        private void Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            this.UpdateMediaViewer();
            // Rebuilds the right panel on every input change, because the choice between the
            // acoustic panel and the pressure diagram, and the diagram data, depend on the current
            // product.
            this.InitializeResultRightControl();
        }

        /// <summary>
        /// Событие, вызываемое при изменении свойства
        /// </summary>
        /// <param name="sender">Объект, в котором случилось событие</param>
        /// <param name="e">Информация о событии</param>
        public void Business_PropertyChanged(object? sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            // A StrategyId change reloads the page with the same product data. SetProductData
            // removes and re-adds the event handlers and refills all panels. Other property names
            // are ignored.
            if (e.PropertyName == nameof(CYSADEX.Business.Product.Objects.IProduct.StrategyId))
            {
                SetProductData(ProductData);
                return;
            }
        }

        /// <summary>Event handler. Called by Business for accessory changed events.</summary>
        /// <param name="sender">Source of the event.</param>
        /// <param name="e">Event information.</param>
        private void Business_AccessoryChanged(object sender, EventArgs e)
        {
            this.UpdateMediaViewer();
        }

        /// <summary>Event handler. Called by ProductSelector for property changed events.</summary>
        /// <param name="sender">Source of the event.</param>
        /// <param name="e">Property changed event information.</param>
        private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only a change of the selected item is forwarded. Any other selector property change
            // is ignored.
            if (e.PropertyName != nameof(ProductSelector.CurrentItem))
            {
                return;
            }

            // Reports the data change first and then sends the order code on the module channel.
            base.OnDataChangedMessage(this.ProductData);

            this.SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
        }

        /// <summary>Event that's raised when the product layout changed.</summary>
        /// <param name="message">The message.</param>
        protected override void OnProductPageLayoutChanged(ProductPageLayoutChangedMessage message)
        {
            // The new orientation must be stored before InitializeControls, because every layout
            // and placement method reads this flag.
            this._horizontalLayout = message.HorizontalLayout;
            this.InitializeControls();
        }

        /// <summary>Creates the input control.</summary>
        /// <returns>A Control.</returns>
        protected override Control CreateInputControl()
        {
            return this.ControlInput;
        }

        /// <summary>Creates the output left control.</summary>
        /// <returns>A Control.</returns>
        protected override Control CreateResultLeftControl()
        {
            return this.ControlOutput;
        }

        /// <summary>Creates the output right control.</summary>
        /// <returns>A Control.</returns>
        protected override Control CreateResultRightControl()
        {
            // Only FilterExt products whose description contains "Pocket", "Mini pleat" or
            // "activated carbon filters" get the pressure diagram. The match is case-sensitive, so
            // a description "pocket filter" still gets the acoustic panel, as does every other
            // product.
            if (this.ProductDataGeneric.Business.Ordercode.ProductType.Equals("FilterExt"))
            {
                if (this.ProductDataGeneric.Business.Description.Contains("Pocket") || this.ProductDataGeneric.Business.Description.Contains("Mini pleat") || this.ProductDataGeneric.Business.Description.Contains("activated carbon filters"))
                {
                    return this.ControlPressureDiagram;
                }
            }

            return this.ControlAcoustics;
        }

        /// <summary>
        /// Three columns for the horizontal layout. The top row takes all remaining height and the
        /// bottom row gets a fixed 175.
        /// </summary>
        protected void InitializeHorizontalTableLayout()
        {
            this.TableLayoutPanel.ColumnCount = 3;
            // The third column style is added only when fewer than three exist, so switching
            // layouts back and forth does not keep adding styles.
            if (this.TableLayoutPanel.ColumnStyles.Count < 3)
            {
                this.TableLayoutPanel.ColumnStyles.Add(
                    new ColumnStyle(SizeType.Absolute, 338f));
            }

            // These indexers expect two row styles, which InitializeComponent always creates.
            this.TableLayoutPanel.RowStyles[0].SizeType = SizeType.Percent;
            this.TableLayoutPanel.RowStyles[0].Height = 100f;
            this.TableLayoutPanel.RowStyles[1].SizeType = SizeType.Absolute;
            this.TableLayoutPanel.RowStyles[1].Height = 175f;
        }

        /// <summary>
        /// Two columns for the vertical layout. The rows are split 55 to 45 percent and the second
        /// column is fixed at 338.
        /// </summary>
        protected void InitializeVerticalTableLayout()
        {
            this.TableLayoutPanel.ColumnCount = 2;
            this.TableLayoutPanel.RowStyles[0].SizeType = SizeType.Percent;
            this.TableLayoutPanel.RowStyles[0].Height = 55f;
            this.TableLayoutPanel.RowStyles[1].SizeType = SizeType.Percent;
            this.TableLayoutPanel.RowStyles[1].Height = 45f;
            this.TableLayoutPanel.ColumnStyles[1].SizeType = SizeType.Absolute;
            this.TableLayoutPanel.ColumnStyles[1].Width = 338f;
        }

        /// <summary>Initializes the table layout.</summary>
        protected override void InitializeTableLayout()
        {
            // The branch sets the column count, which the loop below needs.
            if (this._horizontalLayout)
            {
                this.InitializeHorizontalTableLayout();
            }
            else
            {
                this.InitializeVerticalTableLayout();
            }

            // Every column except the last shares 100 percent equally. Horizontal: ColumnCount 3
            // gives columns 0 and 1 50 each, and the fixed 338 third column stays. Vertical:
            // ColumnCount 2 gives column 0 100, next to the fixed 338 column.
            for (int i = 0; i < this.TableLayoutPanel.ColumnCount - 1; i++)
            {
                this.TableLayoutPanel.ColumnStyles[i].SizeType = SizeType.Percent;
                this.TableLayoutPanel.ColumnStyles[i].Width = 100.0f / (this.TableLayoutPanel.ColumnCount - 1);
            }
        }

        /// <summary>
        /// Without product data there is no order code, so the viewer is left untouched.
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
            // The viewer's parent goes in the last column of the top row, which is column 2 in
            // horizontal layout and column 1 in vertical layout.
            this.TableLayoutPanel.Controls.Add(this.mediaViewer.Parent, this._horizontalLayout ? 2 : 1, 0);
        }

        /// <summary>
        /// Puts the left result panel into the split container's first panel and shows the
        /// container.
        /// </summary>
        protected override void InitializeResultLeftControl()
        {
            var left = this.CreateResultLeftControl();
            if (left == null)
            {
                return;
            }
            this.SplitContainerCtrl.Panel1.Controls.Add(left);
            this.SplitContainerCtrl.Visible = true;

            left.Dock = DockStyle.Fill;

            // In horizontal layout the panel is then moved into table cell (1, 0), which takes it
            // out of the split container. In vertical layout it stays in the split container's
            // first panel.
            if (this._horizontalLayout)
            {
                this.TableLayoutPanel.Controls.Add(left, 1, 0);
            }
        }

        /// <summary>
        /// Shows or hides the acoustic grid area, depending on whether the acoustic panel has grid
        /// content.
        /// </summary>
        private void SetAcousticControlVisibility(GenericOutputAcoustic acoustic)
        {
            if (!acoustic.HasGridContent())
            {
                // With no grid content only the first panel is shown. In horizontal layout the
                // bottom table row also collapses to zero height, while vertical layout keeps its
                // current height.
                this.SplitContainerCtrl.SplitterPosition = 0;
                this.SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Panel1;
                this.TableLayoutPanel.RowStyles[1].Height = this._horizontalLayout ? 0f : this.TableLayoutPanel.RowStyles[1].Height;
            }
            else
            {
                // With grid content, vertical layout reopens both panels at splitter 332 only if
                // they were not already both visible. Horizontal layout restores the 175 bottom
                // row set in InitializeHorizontalTableLayout.
                if (this.SplitContainerCtrl.PanelVisibility != SplitPanelVisibility.Both && !this._horizontalLayout)
                {
                    this.SplitContainerCtrl.SplitterPosition = 332;
                    this.SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Both;
                }
                else if (this._horizontalLayout)
                {
                    this.TableLayoutPanel.RowStyles[1].Height = 175f;
                }
            }
        }
        /// <summary>
        /// Runs again on every input change, so each step here must be safe to repeat.
        /// </summary>
        protected override void InitializeResultRightControl()
        {
            var right = this.CreateResultRightControl();
            if (right == null)
            {
                return;
            }
            // The split container spans every table column, three or two depending on the layout.
            this.TableLayoutPanel.SetColumnSpan(this.SplitContainerCtrl, this.TableLayoutPanel.ColumnCount);

            if (this._horizontalLayout)
            {
                // In horizontal layout the right panel shares the first split panel, since the
                // left panel has been moved into the table. In vertical layout it fills the second
                // panel next to the left panel.
                this.SplitContainerCtrl.Panel1.Controls.Add(right);
                this.SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Panel1;
            }
            else
            {
                this.SplitContainerCtrl.Panel2.Controls.Add(right);
                this.SplitContainerCtrl.PanelVisibility = SplitPanelVisibility.Both;
            }

            this.SplitContainerCtrl.SplitterPosition = 332;

            if (right is GenericOutputAcoustic genericOutputAcoustic)
            {
                // The handler is removed before being added, so that rebuilding the panel after
                // each input change leaves only one subscription.
                genericOutputAcoustic.Calculated -= GenericProductDefaultPage_Calculated;
                genericOutputAcoustic.Calculated += GenericProductDefaultPage_Calculated;

                this.SetAcousticControlVisibility(genericOutputAcoustic);
                if (genericOutputAcoustic.HasDiagramm())
                {
                    // Series "PCD-2014" gets the air jet chart. Any other series gets the diffuser
                    // grille chart.
                    if (this.ProductDataGeneric.Business.Ordercode.Serie == "PCD-2014")
                    {
                        DrawPCDDiagram();
                    }
                    else
                    {
                        this.DrawDGDiagram();
                    }
                }
            }

            if (right is PressureDiagram pressureDiagram)
            {
                if (this._horizontalLayout)
                {
                    // In horizontal layout the pressure diagram is docked right instead of filling
                    // its panel.
                    right.Dock = DockStyle.Right;
                }

                this.SetDataDiagram(pressureDiagram);
            }
        }

        /// <summary>
        /// Reads six technical property values, looked up by fixed ids, and passes them to the
        /// pressure diagram. The middle value is truncated to int.
        /// </summary>
        private void SetDataDiagram(PressureDiagram pressureDiagram)
        {

            double minLater = this.ProductDataGeneric.Business.TechnicalPropertiesByIdDict[System.Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].Value;
            double maxLater = this.ProductDataGeneric.Business.TechnicalPropertiesByIdDict[System.Guid.Parse("4e179781-43b0-4691-95a8-97d2ac423e63")].Value;
            double midLater = this.ProductDataGeneric.Business.TechnicalPropertiesByIdDict[System.Guid.Parse("cf60c6e7-afe7-4868-9035-43c3adbea6f6")].Value;
            double midRadial = this.ProductDataGeneric.Business.TechnicalPropertiesByIdDict[System.Guid.Parse("ecf44528-eb17-4987-99b7-e7a88bdd128d")].Value;
            double widthZone = this.ProductDataGeneric.Business.TechnicalPropertiesByIdDict[System.Guid.Parse("77b2ee6a-6ce1-411a-a2da-2fb61f6dbcd8")].Value;
            double widthNominValue = this.ProductDataGeneric.Business.TechnicalPropertiesByIdDict[System.Guid.Parse("0e06bc3d-2ce7-4c96-bf7c-8c301a1c3de4")].Value;
            // The diagram is fed only when the first value does not exceed the second. Otherwise
            // it keeps its previous data.
            if (minLater <= maxLater)
            {
                pressureDiagram.SetDataDiagrammGeneric(minLater, maxLater, (int)midLater, midRadial, widthZone, widthNominValue);
            }
        }

        /// <summary>
        /// Builds a chart from the diffuser series of the current product and shows it in a tagged
        /// tab of the acoustic panel.
        /// </summary>
        public void DrawDGDiagram()
        {
            var genericDiagram = new GenericDiagramControl();

            var diagramHelper = new DiagramHelper();
            var diagram = diagramHelper.GetSeriesForDg(this.ProductDataGeneric);

            (double maxY, double maxX) = diagramHelper.GeMaxValues();

            genericDiagram.DrawDiagram(diagram, this._horizontalLayout, maxY, maxX);

            // Expects the acoustic panel to hold a GroupControl containing an XtraTabControl. LINQ
            // First throws InvalidOperationException if either one is absent.
            var tabControl = this.ControlAcoustics.Controls
                .OfType<GroupControl>()
                .First()
                .Controls
                .OfType<XtraTabControl>()
                .First();

            // Any earlier chart tab, found by its "chartControl" tag, is removed first, so
            // redrawing replaces the chart rather than adding a second tab.
            tabControl.TabPages.Remove(tabControl.TabPages.FirstOrDefault(x => (x.Tag as string) == "chartControl"));

            var tabPage = new XtraTabPage()
            {
                Text = "Diffusionsgitter Diagram",
                Tag = "chartControl"
            };

            tabPage.Dock = DockStyle.Fill;
            tabControl.TabPages.Add(tabPage);

            tabPage.Controls.Add(genericDiagram);
            genericDiagram.Dock = DockStyle.Fill;
            // Selects the new tab so the chart is visible straight after a calculation.
            tabControl.SelectedTabPage = tabControl.TabPages.FirstOrDefault(x => (x.Tag as string) == "chartControl");
        }

        /// <summary>
        /// Same tab replacement as DrawDGDiagram, but for a new air jet chart built from the
        /// business data, with a translated caption.
        /// </summary>
        public void DrawPCDDiagram()
        {
            var diagram = new AirjetDiagramControl();

            var data = AirjetDiagramControl.GetAirjetDiagramData(this.ProductDataGeneric.Business);
            // The diagram data is passed by reference, so InitializeGeneric may change it.
            diagram.InitializeGeneric(ref data);

            var tabControl = this.ControlAcoustics.Controls
                .OfType<GroupControl>()
                .First()
                .Controls
                .OfType<XtraTabControl>()
                .First();

            // Here the tag is cast with (string), so a tab whose Tag is not a string makes this
            // throw InvalidCastException, unlike the "as" test in DrawDGDiagram.
            tabControl.TabPages.Remove(tabControl.TabPages.FirstOrDefault(x => (string)x.Tag == "chartControl"));

            var tabPage = new XtraTabPage()
            {
                Text = this._translationService.Translate("Air jet"),
                Tag = "chartControl"
            };

            tabPage.Dock = DockStyle.Fill;
            tabControl.TabPages.Add(tabPage);

            tabPage.Controls.Add(diagram);
            diagram.Dock = DockStyle.Fill;
            tabControl.SelectedTabPage = tabControl.TabPages.FirstOrDefault(x => (string)x.Tag == "chartControl");
        }

        /// <summary>
        /// Runs after each calculation of the acoustic panel. It reapplies the grid visibility and
        /// then draws the chart or removes it.
        /// </summary>
        private void GenericProductDefaultPage_Calculated(object sender, EventArgs e)
        {
            if (sender is GenericOutputAcoustic data)
            {
                this.SetAcousticControlVisibility(data);
                if (data.HasDiagramm())
                {
                    if (this.ProductDataGeneric.Business.Ordercode.Serie == "PCD-2014")
                    {
                        DrawPCDDiagram();
                    }
                    else
                    {
                        this.DrawDGDiagram();
                    }
                }
                else
                {
                    // With no diagram data the chart tab is removed from the acoustic panel.
                    data.RemoveChartControl();
                }
            }

            // A PressureDiagram sender reloads the pressure diagram data with the same rules as
            // SetDataDiagram.
            if (sender is PressureDiagram diagram)
            {
                this.SetDataDiagram(diagram);
            }
        }



        /// <summary>Gets media for product variant overview picture.</summary>
        /// <param name="orderCode">The order code.</param>
        /// <returns>Media collection for current note in the involved application language in the current order code.</returns>
        protected override MediaCollection GetMedia(IOrderCode orderCode)
        {
            // Loads every medium registered for the order code's series.
            var repository = ServiceLocator.Current.GetInstance<IMediumRepository>();
            var mediaCollection = MediaCollection.Parse(repository.GetBySeries(orderCode.Serie));
            // A series with no media yields null instead of an empty collection.
            if (mediaCollection.Count == 0)
            {
                return null;
            }

            foreach (var item in mediaCollection)
            {
                // Each item is marked valid or invalid before the collection is returned.
                this.EnableDisableMedium(item, orderCode);
            }

            return mediaCollection;
        }

        /// <summary>Enables / disables the medium described by mediaItem item depending to the contents of the Ordercode.</summary>
        /// <param name="mediaItem">Medium instance.</param>
        /// <param name="orderCode">Order code.</param>
        protected override void EnableDisableMedium(MediaItem mediaItem, IOrderCode orderCode)
        {
            // Validity depends only on the photo key and media type, checked against the current
            // product data. The order code parameter is not used.
            mediaItem.IsValid = this.ProductDataGeneric.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);
        }

        /// <summary>Updates the mediaViewer media.</summary>
        protected override void UpdateMediaViewerDynamicImages(MediaItem mediaItem)
        {
            try
            {
                // The painter is resolved by the product type as key. The pattern skips drawing
                // when the result is null.
                if (ServiceLocator.Current.GetInstance<IMediaPainter>(this.ProductDataGeneric.Business.Ordercode.ProductType) is { } mediaPainter)
                {
                    // Re-create the picture with the data from the current control state.
                    mediaItem.ImageSmall = SkiaSharp.SKImage.FromBitmap(mediaPainter.SmallImage(this.ProductDataGeneric.Business));
                    // Both images are rebuilt from the current business state.
                    mediaItem.ImageLarge = SkiaSharp.SKImage.FromBitmap(mediaPainter.LargeImage(this.ProductDataGeneric.Business));
                }
            }
            catch (Exception)
            {
                // If an error occurs during image creation then, leave the image before.
            }
        }

        /// <summary>
        /// Unhooks every event this page subscribed to and disposes the input, output and acoustic
        /// panels and the product selector. The two diagram controls are released through the
        /// components container.
        /// </summary>
        private void DisposeControls(bool disposing)
        {
            // Makes the method run once. It can be reached both from Dispose and from the disposer
            // component's callback.
            if (this._Disposed)
            {
                return;
            }

            // When disposing is false, only the flag is set and nothing is unhooked or released.
            if (disposing)
            {
                if (this.ProductDataGeneric != null)
                {
                    this.ProductDataGeneric.Business.StrategyChanged -= this.Business_StrategyChanged;
                    this.ProductDataGeneric.Business.PropertyChanged -= this.Business_PropertyChanged;
                    this.ProductDataGeneric.Business.InputChanged -= this.Business_InputChanged;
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

                // The selector's handler is removed before disposal, so a late change notification
                // cannot reach this page.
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
        /// Callback handed to the disposer component in the constructor.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            this.DisposeControls(disposing);
        }

        /// <summary>Releases the unmanaged resources used by the Control and its child controls and optionally releases
        /// the
        /// managed resources.</summary>
        /// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged
        /// resources.</param>
        protected override void Dispose(bool disposing)
        {
            // Controls are released first. Disposing the container afterwards then reaches the
            // disposer callback only after the _Disposed guard is set.
            this.DisposeControls(disposing);
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the two row styles at 55 and 45 percent, which the layout methods later index by
        /// position, and sets the viewer's and the page's base sizes. The row styles are replaced
        /// before SuspendLayout is called.
        /// </summary>
        private void InitializeComponent()
        {
            this.TableLayoutPanel.RowStyles.Clear();
            this.TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 55f));
            this.TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 45f));
            this.SuspendLayout();
            // 
            // mediaViewer
            // 
            this.mediaViewer.Location = new System.Drawing.Point(6, 25);
            this.mediaViewer.Size = new System.Drawing.Size(320, 260);
            // 
            // GenericProductDefaultPage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "GenericProductDefaultPage";
            this.Size = new System.Drawing.Size(847, 549);
            this.ResumeLayout(false);
        }
    }
}
