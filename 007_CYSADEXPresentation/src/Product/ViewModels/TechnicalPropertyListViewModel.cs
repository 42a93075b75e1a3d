/*
 * Wraps a product's technical properties as TechnicalPropertyViewModel items under a translated
 * caption, either all of them or only those of one mode. The list and its count are fixed at
 * construction; afterwards the class forwards the product's property change names and raises
 * Caption when the language changes.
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
  public class TechnicalPropertyListViewModel : ViewModelBase<IProduct>
  {
    /// <summary>
    /// Count is set from the list in both constructors, so Visible is true when the list holds any item.
    /// </summary>
    private int _count;
    private string _caption;
    private ObservableCollection<TechnicalPropertyViewModel> _technicalPropertyViewModels = new ObservableCollection<TechnicalPropertyViewModel>();
    private TechnicalPropertyMode _mode = TechnicalPropertyMode.Output;

    /// <summary>
    /// Shows all Properties
    /// </summary>
    public TechnicalPropertyListViewModel(IProduct business, string caption)
      : base(business)
    {
      this._count = 0;
      this._caption = caption;
      // The mode is reset to the enum's zero value here, replacing the Output initializer.
      this._mode = default(TechnicalPropertyMode);

      foreach (var prop in Business.AllTechnicalProperties)
      {
        _technicalPropertyViewModels.Add(new TechnicalPropertyViewModel(prop));
      }
      this._count = _technicalPropertyViewModels.Count;
    }

    /// <summary>
    /// Filters the properties according to the mode
    /// </summary>
    public TechnicalPropertyListViewModel(IProduct business, string caption, TechnicalPropertyMode mode)
      : base(business)
    {
      this._count = 0;
      this._caption = caption;
      this._mode = mode;

      // Only properties whose Mode equals the given mode are wrapped; with no match the list stays
      // empty and Count is zero.
      foreach (var prop in Business.AllTechnicalProperties
        .Where(tp => tp.Mode == mode))
      {
        _technicalPropertyViewModels.Add(new TechnicalPropertyViewModel(prop));
      }
      this._count = _technicalPropertyViewModels.Count;
    }

    /// <summary>
    /// The caption is translated on every read, so Language_Changed only has to raise Caption.
    /// </summary>
    public string Caption => Translate(this._caption);

    public ObservableCollection<TechnicalPropertyViewModel> TechnicalPropertyViewModels => this._technicalPropertyViewModels;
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

    /// <summary>
    /// Each child is disposed over a ToList snapshot before the collection is cleared.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if (_technicalPropertyViewModels != null)
      {
        _technicalPropertyViewModels.ToList().ForEach(v => v.Dispose());
        _technicalPropertyViewModels.Clear();
      }

      base.Dispose(disposing);
    }
  }
}
