/*
 * A WinForms product page shows a list-based product selection in three panels: inputs, a result
 * list and acoustics. Assigning ProductData runs SetProductData, which moves the business-object
 * event handlers onto the new data. It also creates the list selector on first use, passes it the
 * dimension and column definitions, and initializes it, with a fallback when there are no results.
 * A shared "Calculating ..." Pastime indicator is opened before selection work and closed after
 * it, whether that work comes from SetProductData or from the selector's update events. Cleanup
 * runs through OnDisposing, whose DisposerComponent sits in components next to the three child
 * controls.
 */
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Media;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.GenericAdapter.Pages.Controls;
using DevExpress.XtraEditors;
using CYSADEX.Common.Enums;

namespace CYSADEX.Productgroup.GenericAdapter.Pages
{
  public partial class GenericProductListPage : ProductPage
  {
    // Fields
    private Pastime _pastime;
    /// <summary>
    /// Set at the end of OnDisposing so that unhooking events and disposing children happen only
    /// once.
    /// </summary>
    private bool _disposed;
    private System.ComponentModel.IContainer components;

    // Properties
    public override IProductData ProductData
    {
      get => base.ProductData;
      // Goes through SetProductData rather than the base setter, so every assignment re-wires
      // handlers and re-initializes the selector.
      set => SetProductData(value);
    }

    /// <summary>
    /// A hard cast, so ProductData must be a GenericProductData; a different type throws
    /// InvalidCastException here.
    /// </summary>
    private GenericProductData ProductDataGeneric => (GenericProductData) ProductData;

    protected GenericInput ControlInput { get; set; }
    protected GenericOutputResultList ControlOutput { get; set; }
    protected GenericOutputAcoustic ControlAcoustics { get; set; }
    protected IListProductSelector ProductSelector { get; set; }

    /// <summary>
    /// Passed to the first ProductSelector.Init call; the silencer retry passes null instead.
    /// </summary>
    public System.Collections.Generic.Dictionary<System.Guid, CYSADEX.Business.Product.SettingsEntry> LegacySettings { get; set; }

    // Constructors
    public GenericProductListPage()
    {
      InitializeComponent();
      // The designer method shown never creates components, so it is created here before anything
      // is added.
      if (components == null)
        components = (System.ComponentModel.IContainer) new System.ComponentModel.Container();
      components.Add((System.ComponentModel.IComponent) new DisposerComponent(OnDisposing));
      // Each child control is also added to components, so disposing the container in
      // Dispose(bool) disposes it as well; the base picks them up through the Create*Control
      // overrides.
      ControlInput = new GenericInput { Dock = DockStyle.Fill, AutoScroll = true };
      components.Add((System.ComponentModel.IComponent) ControlInput);
      ControlOutput = new GenericOutputResultList { Dock = DockStyle.Fill, AutoScroll = true };
      components.Add((System.ComponentModel.IComponent) ControlOutput);
      ControlAcoustics = new GenericOutputAcoustic { Dock = DockStyle.Fill, AutoScroll = true };
      components.Add((System.ComponentModel.IComponent) ControlAcoustics);
    }

    // Methods
    private void ProductSelector_AfterUpdateList(object sender, System.EventArgs e) => OnAfterSetProduct();
    private void ProductSelector_BeforeUpdateList(object sender, System.EventArgs e) => OnBeforeSetProduct();

    private void OnBeforeSetProduct()
    {
      // Only one indicator exists at a time, so a BeforeUpdateList raised during SetProductData
      // reuses the one SetProductData already opened.
      if (_pastime == null)
        _pastime = new Pastime("Calculating ...", false);
    }

    private void OnAfterSetProduct()
    {
      if (_pastime != null)
        _pastime.Dispose();
      // Cleared after disposal so the next OnBeforeSetProduct creates a fresh indicator and later
      // progress text is ignored.
      _pastime = null;
    }

    private void ProductSelector_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      // Only a change of the selected list item is forwarded; other selector properties are
      // ignored.
      if (e.PropertyName != "CurrentItem")
      {
        return;
      }

      OnDataChangedMessage(ProductData);
      SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
    }

    /// <summary>
    /// Returns its argument so callers can write "throw EndSetProduct(...)", closing the indicator
    /// and resetting the cursor just before the throw.
    /// </summary>
    private System.Exception EndSetProduct(System.Exception exception)
    {
      OnAfterSetProduct();
      System.Windows.Forms.Cursor.Current = Cursors.Default;
      return exception;
    }

    private void ProductSelector_NextProductHandler(object sender, string e)
    {
      // Progress text from the selector is dropped when no indicator is open.
      if (_pastime == null)
        return;
      _pastime.UpdateDescription(e);
    }

    private void SetProductData(IProductData value)
    {
      // Fetched before any work so it is available for the no-results prompt further down.
      ITranslatingService translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor;
      OnBeforeSetProduct();
      // The selector is created only once, from the original order code of the first value; later
      // assignments reuse it.
      if (ProductSelector == null)
      {
        ProductSelector = ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.IProductFactory>().GetListProductSelector(value.Code.GetOriginalOrderCode<IOrderCode>());
        ProductSelector.PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(ProductSelector_PropertyChanged);
        ProductSelector.NextProductHandler += new System.EventHandler<string>(ProductSelector_NextProductHandler);
        ProductSelector.BeforeUpdateList += new System.EventHandler<System.EventArgs>(ProductSelector_BeforeUpdateList);
        ProductSelector.AfterUpdateList += new System.EventHandler<System.EventArgs>(ProductSelector_AfterUpdateList);
      }
      // Handlers come off the old business object first; without this, re-setting the same data
      // (as Business_PropertyChanged does) would attach each handler twice.
      if (base.ProductData != null)
      {
        ProductDataGeneric.Business.StrategyChanged -= new System.EventHandler<CYSADEX.Business.Product.Objects.ProductStrategyChangedEventArgs>(Business_StrategyChanged);
        ((System.ComponentModel.INotifyPropertyChanged) ProductDataGeneric.Business).PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(Business_PropertyChanged);
        ProductDataGeneric.Business.InputChanged -= new System.EventHandler<CYSADEX.Business.Product.Objects.ProductInputChangedEventArgs>(Business_InputChanged);
        ProductDataGeneric.Business.OrdercodeChanged -= new System.EventHandler<CYSADEX.Core.OrderCodeChangedEventArgs>(Business_OrdercodeChanged);
        ProductDataGeneric.Business.AccessoryChanged -= new System.EventHandler<System.EventArgs>(Business_AccessoryChanged);
      }
      base.ProductData = value;
      ProductDataGeneric.Business.StrategyChanged += new System.EventHandler<CYSADEX.Business.Product.Objects.ProductStrategyChangedEventArgs>(Business_StrategyChanged);
      ((System.ComponentModel.INotifyPropertyChanged) ProductDataGeneric.Business).PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(Business_PropertyChanged);
      ProductDataGeneric.Business.InputChanged += new System.EventHandler<CYSADEX.Business.Product.Objects.ProductInputChangedEventArgs>(Business_InputChanged);
      ProductDataGeneric.Business.OrdercodeChanged += new System.EventHandler<CYSADEX.Core.OrderCodeChangedEventArgs>(Business_OrdercodeChanged);
      ProductDataGeneric.Business.AccessoryChanged += new System.EventHandler<System.EventArgs>(Business_AccessoryChanged);
      // The definition must carry a DimensionSetList. Otherwise a message-less
      // InvalidOperationException is thrown, after the handlers above were already attached to the
      // new business object.
      DimensionsDefinition dimensionsDefinition = DimensionsFactory.GetDimensionsDefinition(ProductDataGeneric.OrderCode.OrdercodeID);
      if (dimensionsDefinition == null || dimensionsDefinition.Dimensions == null || !(dimensionsDefinition.Dimensions is DimensionSetList))
        throw EndSetProduct(new System.InvalidOperationException());
      ProductSelector.SetDimensions(dimensionsDefinition.Dimensions as DimensionSetList);
      ProductSelector.SetColumns(dimensionsDefinition.ColumnSetList);
      // For decentralized air unit selectors the Init result is not checked. The last argument is
      // true only when there is no current item and the data has an empty Id.
      if (ProductSelector is ListProductSelectorDecentralizedAirUnits || ProductSelector is ListProductSelectorDecentralizedAirUnitsRA)
      {
        if (ProductSelector.CurrentItem == null)
        {
          ProductSelector.Init(ProductDataGeneric.Business, LegacySettings, false, ProductDataGeneric.Id == System.Guid.Empty);
        }
        else
        {
          ProductSelector.Init(ProductDataGeneric.Business, LegacySettings, false, false);
        }
      }
      else if (!ProductSelector.Init(ProductDataGeneric.Business, LegacySettings, false, ProductDataGeneric.Id == System.Guid.Empty))
      {
        // When the current item has accessories, a filter such as "X;SILENCER=Without" is widened
        // to "X;SILENCER=Both". Init is then retried without legacy settings, and a second failure
        // throws "No results!".
        if (ProductSelector.CurrentItem.Accessories.Any<System.Collections.Generic.KeyValuePair<System.Guid, IProduct>>() && ProductSelector.CurrentItem.ListFilterData.Contains("SILENCER=Without"))
        {
          ProductSelector.CurrentItem.ListFilterData = ProductSelector.CurrentItem.ListFilterData.Replace("SILENCER=Without", "SILENCER=Both");
          if (!ProductSelector.Init(ProductDataGeneric.Business, null, false, false))
            throw EndSetProduct(new System.InvalidOperationException("No results!"));
        }
        else if (XtraMessageBox.Show(translatingService.Translate("No results! Please try to adapt the operating values (OK) or reset to previous settings (Cancel)"), "Warning", MessageBoxButtons.OKCancel) == DialogResult.Cancel)
          throw EndSetProduct(new System.InvalidOperationException("No results!"));
      }
      // Order codes of product type "LabControl", in any letter case, use HardwareTypeAbs; all
      // other types use InAndOut.
      TechnicalPropertyMode technicalPropertyMode = ProductDataGeneric.OrderCode.ProductType.Equals("LabControl", System.StringComparison.InvariantCultureIgnoreCase) ? TechnicalPropertyMode.HardwareTypeAbs : TechnicalPropertyMode.InAndOut;
      ControlInput.SetData(ProductDataGeneric, technicalPropertyMode, true);
      ControlOutput.SetData(ProductDataGeneric, ProductSelector);
      ControlAcoustics.SetData(ProductDataGeneric);
      // Data that belongs to an accessory group leaves the whole page disabled.
      if (ProductDataGeneric.AccessoryGroupId != System.Guid.Empty)
        Enabled = false;
      OnAfterSetProduct();
      Cursor.Current = Cursors.Default;
    }

    public override void OnOrderCodeChanged(OrderCodeChangedMessage message)
    {
      base.OnOrderCodeChanged(message);
      // Writes the original order code into the business object, then re-sends the change on the
      // module's channel.
      ProductDataGeneric.Business.Ordercode = message.OrderCode.GetOriginalOrderCode<IOrderCode>();
      SendOrderCodeChangedMessage(GenericModule.MESSAGE_CHANNEL_KEY);
    }

    private void Business_StrategyChanged(object sender, CYSADEX.Business.Product.Objects.ProductStrategyChangedEventArgs e) => UpdateMediaViewer();
    private void Business_InputChanged(object sender, CYSADEX.Business.Product.Objects.ProductInputChangedEventArgs e) => UpdateMediaViewer();

    public void Business_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
    {
      // Only a StrategyId change triggers a full reload with the same data, which re-hooks
      // handlers and re-initializes the selector.
      if (!(e.PropertyName == "StrategyId"))
        return;
      SetProductData(ProductData);
    }

    private void Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e) => UpdateMediaViewer();
    private void Business_AccessoryChanged(object sender, System.EventArgs e) => UpdateMediaViewer();
    protected override Control CreateInputControl() => ControlInput;
    protected override Control CreateResultLeftControl() => ControlOutput;
    /// <summary>
    /// Returning null makes InitializeResultRightControl collapse the split so the result list
    /// takes the full width.
    /// </summary>
    protected override Control CreateResultRightControl() => null;

    protected override void InitializeTableLayout()
    {
      base.InitializeTableLayout();
      // Two rows: the first has a fixed height of 300 pixels, and the second sizes to its content.
      TableLayoutPanel.RowCount = 2;
      TableLayoutPanel.RowStyles.Clear();
      TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 300f));
      TableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
    }

    protected override void InitializeResultLeftControl()
    {
      Control control = CreateResultLeftControl();
      // Without a control the split container keeps whatever visibility it already has.
      if (control == null)
        return;
      SplitContainerCtrl.Panel1.Controls.Add(control);
      control.Dock = DockStyle.Fill;
      SplitContainerCtrl.Visible = true;
      control.Dock = DockStyle.Fill;
    }

    protected override void InitializeResultRightControl()
    {
      Control control = CreateResultRightControl();
      if (control == null)
      {
        // With no right control, the splitter goes to 0 and only Panel1 is shown; otherwise the
        // right control gets a 332-pixel splitter position.
        SplitContainerCtrl.SplitterPosition = 0;
        SplitContainerCtrl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1;
      }
      else
      {
        SplitContainerCtrl.Panel2.Controls.Add(control);
        SplitContainerCtrl.SplitterPosition = 332;
      }
    }

    protected override void InitializeMediaViewer()
    {
      // The viewer is left untouched until product data has been assigned.
      if (ProductData == null)
        return;
      IOrderCode orderCode = ProductDataGeneric.OrderCode;
      mediaViewer.Text = orderCode.SerieAlias;
      mediaViewer.Media = GetMedia(orderCode);
    }

    protected override MediaCollection GetMedia(IOrderCode orderCode)
    {
      MediaCollection mediaCollection = MediaCollection.Parse(ServiceLocator.Current.GetInstance<CYSADEX.Data.DataAccess.Interfaces.IMediumRepository>().GetBySeries(orderCode.Serie));
      // An empty collection from the repository is returned as null, not as an empty collection.
      if (mediaCollection.Count == 0)
        return null;
      // Each item's IsValid flag is set before the collection reaches the viewer.
      foreach (MediaItem mediaItem in (System.Collections.ObjectModel.Collection<MediaItem>) mediaCollection)
        EnableDisableMedium(mediaItem, orderCode);
      return mediaCollection;
    }

    /// <summary>
    /// Validity depends only on the product data's check of the item's photo key and media type.
    /// </summary>
    protected override void EnableDisableMedium(MediaItem mediaItem, IOrderCode orderCode) => mediaItem.IsValid = ProductDataGeneric.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type);

    private void OnDisposing(bool disposing)
    {
      if (!_disposed & disposing)
      {
        // Removes the same five business-object handlers that SetProductData attaches.
        if (base.ProductData != null)
        {
          ProductDataGeneric.Business.StrategyChanged -= new System.EventHandler<CYSADEX.Business.Product.Objects.ProductStrategyChangedEventArgs>(Business_StrategyChanged);
          ((System.ComponentModel.INotifyPropertyChanged) ProductDataGeneric.Business).PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(Business_PropertyChanged);
          ProductDataGeneric.Business.InputChanged -= new System.EventHandler<CYSADEX.Business.Product.Objects.ProductInputChangedEventArgs>(Business_InputChanged);
          ProductDataGeneric.Business.OrdercodeChanged -= new System.EventHandler<CYSADEX.Core.OrderCodeChangedEventArgs>(Business_OrdercodeChanged);
          ProductDataGeneric.Business.AccessoryChanged -= new System.EventHandler<System.EventArgs>(Business_AccessoryChanged);
        }
        // Each child is disposed and its reference cleared.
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
          // Detaches the page's PropertyChanged handler from the selector, then disposes the
          // selector.
          ProductSelector.PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(ProductSelector_PropertyChanged);
          ProductSelector.Dispose();
          ProductSelector = null;
        }
        // The indicator is disposed in case disposal happens while a selection is still running.
        if (_pastime != null)
          _pastime.Dispose();
        _disposed = true;
      }
      base.Dispose(disposing);
    }

    protected override void Dispose(bool disposing)
    {
      // Disposing the container also disposes the DisposerComponent and the three child controls
      // added in the constructor.
      if (disposing && components != null)
        components.Dispose();
      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      SuspendLayout();
      mediaViewer.Location = new Point(6, 25);
      mediaViewer.Size = new Size(320, 260);
      AutoScaleDimensions = new SizeF(6f, 13f);
      AutoScaleMode = AutoScaleMode.Font;
      Name = "GenericPage";
      Size = new Size(847, 549);
      ResumeLayout(false);
    }
  }
}
