/*
 * Shows one technical property set with a translated name and description and only those of its
 * properties that have one given mode, wrapped as TechnicalPropertyViewModel items at
 * construction.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Linq;

namespace CYSADEX.Presentation.Product.ViewModels
{
  public class TechnicalPropertySetViewModel : ViewModelBase<ITechnicalPropertySet>
  {
    private SizeF _labelSizeMin;
    private ObservableCollection<TechnicalPropertyViewModel> _technicalPropertyViewModels = new ObservableCollection<TechnicalPropertyViewModel>();

    public TechnicalPropertySetViewModel(ITechnicalPropertySet business, TechnicalPropertyMode mode)
      : base(business)
    {
      foreach (var prop in Business.Properties)
      {
        if (prop.Mode == mode)
        {
          _technicalPropertyViewModels.Add(new TechnicalPropertyViewModel(prop));
        }
      }
    }

    public string Name => Translate(Business.Name);

    public string Description => Translate(Business.Description);

    public ObservableCollection<TechnicalPropertyViewModel> TechnicalPropertyViewModels => _technicalPropertyViewModels;

    public bool ReadOnly => Business.ReadOnly;

    public bool Visible => Count > 0;

    /// <summary>
    /// Count reads the collection live, so it equals the number of properties whose Mode matched
    /// the constructor's mode.
    /// </summary>
    public int Count => _technicalPropertyViewModels.Count;

    public SizeF LabelSizeMin
    {
      get => _labelSizeMin;
      set => _labelSizeMin = value;
    }

    /// <summary>
    /// A change named measure, in any casing, raises MeasureValue and MeasureUnit instead of its
    /// own name; every other name is forwarded unchanged.
    /// </summary>
    protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      string propertyName = e.PropertyName.ToLowerInvariant();
      if (propertyName == "measure")
      {
        NotifyPropertyChanged("MeasureValue");
        NotifyPropertyChanged("MeasureUnit");
      }
      else
      {
        NotifyPropertyChanged(e.PropertyName);
      }
    }

    /// <summary>
    /// Name and Description are translated on every read, so a language change only raises their
    /// names.
    /// </summary>
    protected override void Language_Changed(LanguageChangedMessage message)
    {
      NotifyPropertyChanged("Name");
      NotifyPropertyChanged("Description");
    }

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
