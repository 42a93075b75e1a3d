/*
 * Builds the grid state for a matrix of product results: tabs for the properties that can be
 * shown, row and column headers from the selector's dimensions, and one list of cells per matrix
 * line. Init rebuilds all of it from the selector's current product and matrix, both in the
 * constructor and whenever the selector reports a matrix or position change. The selected tab id
 * is the state that links them: Init keeps it while the new tabs still hold it, and every valid
 * cell shows that property of its own product. SetTechnicalProperty switches the tab by updating
 * the existing cells instead of rebuilding.
 */
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.ProductData;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Windows.Input;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
namespace CYSADEX.Presentation.Product.ViewModels
{
  public class ProductResultMatrixViewModel : ViewModelBase<IMatrixProductSelector>
  {
    /// <summary>
    /// Fixed property ids: for each one the current product carries, Init appends one more tab
    /// after the output-set properties, in the order declared here.
    /// </summary>
    private static Guid lwaPropertyId = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");
    private static Guid alternativeLwaPropertyId = Guid.Parse("0fcf5914-820c-4bc9-a2f9-e86766919095");
    private static Guid lwa2PropertyId = Guid.Parse("ba195867-7ccc-4932-2002-200000015938");
    private static Guid lwaClosedPropertyId = Guid.Parse("fbd2d7f3-eca7-4a9c-a49e-ad8ce65ea4ad");
    private static Guid dPAlternativePropertyId = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");
    /// <summary>
    /// One entry per line of Business.Matrix, in its order; each entry is a
    /// List&lt;ResultCellBase&gt; built by Init, which SetTechnicalProperty relies on when it casts
    /// the rows back.
    /// </summary>
    private ObservableCollection<IList> _matrixItems = new ObservableCollection<IList>();
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public IProduct CurrentItem => Business.CurrentItem;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public int CurrentItemRow => Business.CurrentItemRow;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public int CurrentItemColumn => Business.CurrentItemColumn;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public IList MatrixItems => _matrixItems;

    /// <summary>
    /// Columns, Rows and Tabs each return a new copy of their backing collection on every read, so
    /// changing a returned list does not change this view model.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public List<ResultListHeader> Columns => _columnHeaders.ToList();

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public List<ResultListHeader> Rows => _rowHeaders.ToList();

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public List<TechnicalPropertyViewModel> Tabs => _tabProperties.ToList();

    private ObservableCollection<TechnicalPropertyViewModel> _tabProperties = new ObservableCollection<TechnicalPropertyViewModel>();

    private ITechnicalProperty _tabPropertySelected;

    /// <summary>
    /// Empty until Init picks the first tab; it is kept across rebuilds as long as the new tab list
    /// still contains it.
    /// </summary>
    private Guid _tabPropertySelectedId = Guid.Empty;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Guid TabSelectedId => _tabPropertySelectedId;

    private ObservableCollection<ResultListHeader> _columnHeaders = new ObservableCollection<ResultListHeader>();

    private ObservableCollection<ResultListHeader> _rowHeaders = new ObservableCollection<ResultListHeader>();

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool CanReduceView => Business.CanReduceView;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool ReduceView
    {
      get { return Business.ReduceView; }
      set { Business.ReduceView = value; }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string ReduceViewReducedRemark => Business.ReduceViewReducedRemark;

    public ProductResultMatrixViewModel(IMatrixProductSelector business)
      : base(business)
    {
      // The handlers are attached before Init, so every later selector event rebuilds or notifies
      // this view model; Dispose detaches the same three. Init reads Business.CurrentItem, so the
      // selector must already hold a product here.
      business.ItemsChanged += Business_ItemsChanged;
      business.MatrixChanged += Business_MatrixChanged;
      business.MatrixPositionChanged += Business_MatrixPositionChanged;

      Init();
    }

    private void Init()
    {
      // Old tab view models are disposed over a ToList snapshot before the collection is cleared
      // and refilled from the current product.
      _tabProperties.ToList().ForEach(tb => tb?.Dispose());
      _tabProperties.Clear();

      foreach (var set in Business.CurrentItem.TechnicalPropertySetsOutput)
      {
        foreach (var prop in set.Properties)
        {
          _tabProperties.Add(new TechnicalPropertyViewModel(prop));
        }
      }

      if (this.Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(lwaPropertyId, out var prop1))
      {
        _tabProperties.Add(new TechnicalPropertyViewModel(prop1));
      }

      if (this.Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(alternativeLwaPropertyId, out var prop2))
      {
        _tabProperties.Add(new TechnicalPropertyViewModel(prop2));
      }

      if (this.Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(lwa2PropertyId, out var prop3))
      {
        _tabProperties.Add(new TechnicalPropertyViewModel(prop3));
      }

      if (this.Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(lwaClosedPropertyId, out var prop4))
      {
        _tabProperties.Add(new TechnicalPropertyViewModel(prop4));
      }

      if (this.Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(dPAlternativePropertyId, out var prop5))
      {
        _tabProperties.Add(new TechnicalPropertyViewModel(prop5));
      }

      // Default-selection is 1st in output-property sets
      // (otherwise the first tab would be emtpy most of the time)
      if (_tabPropertySelectedId == Guid.Empty || !_tabProperties.Any(tb => tb.Business.Id == _tabPropertySelectedId))
      {
        // Example: after a product change the old id is not among the new tabs, so the first tab's
        // id and property replace it. First needs at least one tab, that is, at least one output
        // property or one of the fixed ids.
        _tabPropertySelectedId = _tabProperties.First().Business.Id;
        _tabPropertySelected = _tabProperties.First().Business;
      }

      _rowHeaders.Clear();
      foreach (var dimension in Business.DimensionsVerticalEnhanced)
      {
        _rowHeaders.Add(new ResultListHeader(dimension));
      }

      _columnHeaders.Clear();
      // A single horizontal dimension gets one header without a dimension instead of a header of
      // its own; three horizontal dimensions give three headers, one gives one blank header.
      if (Business.DimensionsHorizontalEnhanced.Count() == 1)
      {
        _columnHeaders.Add(new ResultListHeader());
      }
      else
      {
        foreach (var dimension in Business.DimensionsHorizontalEnhanced)
        {
          _columnHeaders.Add(new ResultListHeader(dimension));
        }
      }

      // Cells from the previous build are disposed and each row list is emptied before the outer
      // collection is cleared.
      foreach (IList list in _matrixItems)
      {
        foreach (var item in list)
        {
          if (item is IDisposable disposable)
          {
            disposable.Dispose();
          }
        }
        list.Clear();
      }
      _matrixItems.Clear();
      GC.Collect();

      // Each matrix line becomes one row list; line.Key is the row and each entry's Key is the
      // column, and both are copied onto valid cells. The selection above must already be settled,
      // since every valid cell looks up _tabPropertySelectedId.
      foreach (var line in Business.Matrix)
      {
        IList matrixLines = new List<ResultCellBase>();

        foreach (var matrixEntry in line.Value)
        {
          ResultCellBase resultCell;
          switch (matrixEntry.Value.State)
          {
            case MatrixEntryState.Valid:
              IProduct p = matrixEntry.Value.Product;
              // The indexer requires every valid product to carry the selected property id.
              ITechnicalProperty t = p.TechnicalPropertiesByIdDict[_tabPropertySelectedId];
              resultCell = new ResultListCellTechnicalPropertyMatrix(p, t, TechnicalPropertyTarget.Value) { Row = line.Key, Column = matrixEntry.Key };
              matrixLines.Add(resultCell);
              break;
            case MatrixEntryState.ExtraNonSelectable:
              // Extra and not-available positions become non-selectable text cells tied to the
              // current product; the extra cell has an empty text.
              resultCell = new ResultListCellText(Business.CurrentItem, string.Empty) { IsSelectable = false };
              matrixLines.Add(resultCell);
              break;
            case MatrixEntryState.NotAvailable:
              resultCell = new ResultListCellText(Business.CurrentItem, "notAvailableShort") { IsSelectable = false };
              matrixLines.Add(resultCell);
              break;
            // An Undefined or unknown state stops Init with an exception, leaving the rows built
            // so far in _matrixItems.
            case MatrixEntryState.Undefined:
              throw new InvalidOperationException();
            default:
              throw new NotSupportedException();
          }
        }

        _matrixItems.Add(matrixLines);
      }
    }

    /// <summary>
    /// A matrix or position change rebuilds everything and then raises the given name, while an
    /// items change below only raises MatrixItems without rebuilding.
    /// </summary>
    private void Business_MatrixChanged(object sender, EventArgs e)
    {
      Init();
      NotifyPropertyChanged("Matrix");
    }

    private void Business_MatrixPositionChanged(object sender, EventArgs e)
    {
      Init();
      NotifyPropertyChanged("MatrixPosition");
    }

    protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      string propertyName = e.PropertyName.ToLowerInvariant();
      NotifyPropertyChanged(e.PropertyName);
    }

    private void Business_ItemsChanged(object sender, EventArgs e)
    {
      NotifyPropertyChanged("MatrixItems");
    }

    protected override void Language_Changed(LanguageChangedMessage message)
    {
    }

    /// <summary>
    /// Switches the shown property in place: the selection is updated and each property cell gets
    /// the same property of its own product, while text cells stay unchanged. The id must belong to
    /// a tab or First throws, and every valid product must contain it or the dictionary indexer
    /// throws.
    /// </summary>
    public void SetTechnicalProperty(Guid technicalPropertyId)
    {
      _tabPropertySelectedId = technicalPropertyId;
      _tabPropertySelected = _tabProperties.First(p => p.Id == _tabPropertySelectedId).Business;

      foreach (var matrixItem in _matrixItems)
      {
        IList rowCells = matrixItem as List<ResultCellBase>;

        foreach (var resultCell in rowCells)
        {
          if (resultCell is ResultListCellTechnicalPropertyMatrix resultListCellTechnicalPropertyMatrix)
          {
            ITechnicalProperty t = resultListCellTechnicalPropertyMatrix.Business.TechnicalPropertiesByIdDict[technicalPropertyId];
            resultListCellTechnicalPropertyMatrix.SetTechnicalProperty(t, TechnicalPropertyTarget.Value);
          }
        }
      }
    }

    /// <summary>
    /// Row and column positions go straight to the selector; this view model is rebuilt only from
    /// its constructor or the selector's events handled above.
    /// </summary>
    public void SetCurrentRow(int row)
    {
      Business.SetCurrentRow(row);
    }

    public void SetCurrentColumn(int column)
    {
      Business.SetCurrentColumn(column);
    }

    /// <summary>
    /// Handlers are detached first so no event can start Init during teardown; then cells, tabs and
    /// headers are released the same way Init releases them, before the base class finishes.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if (!(Business is null))
      {
        Business.ItemsChanged -= Business_ItemsChanged;
        Business.MatrixChanged -= Business_MatrixChanged;
        Business.MatrixPositionChanged -= Business_MatrixPositionChanged;
      }

      foreach (IList list in _matrixItems)
      {
        foreach (var item in list)
        {
          if (item is IDisposable disposable)
          {
            disposable.Dispose();
          }
        }
        list.Clear();
      }
      _matrixItems.Clear();

      _tabProperties.ToList().ForEach(tb => tb?.Dispose());
      _tabProperties.Clear();

      _rowHeaders.Clear();
      _columnHeaders.Clear();

      GC.Collect();

      base.Dispose(disposing);
    }
  }
}
