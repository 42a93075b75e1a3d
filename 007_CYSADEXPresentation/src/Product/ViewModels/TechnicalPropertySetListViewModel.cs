/*
 * Groups a product's technical property sets for one mode into TechnicalPropertySetViewModel
 * items, each holding only that mode's properties, and sums their property counts. The mode picks
 * which of four set collections of the product is read; with handleInputFilter the product's input
 * filter sets are appended as well, holding only their filter properties.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace CYSADEX.Presentation.Product.ViewModels
{
  public class TechnicalPropertySetListViewModel : ViewModelBase<IProduct>
  {
    private int _count;
    private string _caption;
    private ObservableCollection<TechnicalPropertySetViewModel> _technicalPropertySetViewModels = new ObservableCollection<TechnicalPropertySetViewModel>();

    public TechnicalPropertySetListViewModel(IProduct business, TechnicalPropertyMode mode, string caption, bool handleInputFilter)
      : base(business)
    {
      this._count = 0;
      this._caption = caption;

      // Key reads the input sets, Output the output sets, Filter the input filter sets and
      // Internal the internal sets; any other mode value throws InvalidOperationException.
      ObservableCollection<ITechnicalPropertySet> set;
      switch (mode)
      {
        case TechnicalPropertyMode.Key:
          set = Business.TechnicalPropertySetsInput;
          break;
        case TechnicalPropertyMode.Output:
          set = Business.TechnicalPropertySetsOutput;
          break;
        case TechnicalPropertyMode.Filter:
          set = Business.TechnicalPropertySetsInputFilter;
          break;
        case TechnicalPropertyMode.Internal:
          set = Business.TechnicalPropertySetsInternal;
          break;
        default:
          throw new InvalidOperationException();
      }

      // Every set is added even when it holds no property of the mode; such a set view model has
      // Count zero and reports Visible false.
      foreach (ITechnicalPropertySet propSet in set)
      {
        TechnicalPropertySetViewModel propSetViewModel = new TechnicalPropertySetViewModel(propSet, mode);
        _count += propSetViewModel.Count;
        _technicalPropertySetViewModels.Add(propSetViewModel);
      }

      // Skipped in Filter mode, where the filter sets were already added above. Example: Key mode
      // with input sets holding 2 and 3 key properties plus one filter set holding 4 filter
      // properties gives three set view models and Count 9.
      if (handleInputFilter && mode != TechnicalPropertyMode.Filter)
      {
        foreach (ITechnicalPropertySet propSet in Business.TechnicalPropertySetsInputFilter)
        {
          TechnicalPropertySetViewModel propSetViewModel = new TechnicalPropertySetViewModel(propSet, TechnicalPropertyMode.Filter);
          _count += propSetViewModel.Count;
          _technicalPropertySetViewModels.Add(propSetViewModel);
        }
      }
    }

    public string Caption => Translate(this._caption);

    public ObservableCollection<TechnicalPropertySetViewModel> TechnicalPropertySetViewModels => this._technicalPropertySetViewModels;

    public bool Visible => this.Count > 0;

    public int Count => this._count;

    protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      string propertyName = e.PropertyName.ToLowerInvariant();
      NotifyPropertyChanged(e.PropertyName);
    }

    protected override void Language_Changed(LanguageChangedMessage message)
    {
      NotifyPropertyChanged("Caption");
    }

    protected override void Dispose(bool disposing)
    {
      if (_technicalPropertySetViewModels != null)
      {
        _technicalPropertySetViewModels.ToList().ForEach(v => v.Dispose());
        _technicalPropertySetViewModels.Clear();
      }

      base.Dispose(disposing);
    }
  }
}
