/*
 * Exposes one strategy's id, name and description, both raw and translated through Translate, for
 * binding.
 */
using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using DevExpress.XtraEditors.DXErrorProvider;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;

namespace CYSADEX.Presentation.Product.ViewModels
{
  public class StrategyViewModel : ViewModelBase<IStrategy>, IDXDataErrorInfo
  {
    public StrategyViewModel(IStrategy business)
      : base(business)
    {
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Guid Id => Business.Id;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string Name => Business.Name;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string DisplayName => Translate(Business.Name);

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string Description => Business.Description;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string DisplayDescription => Translate(Business.Description);

    /// <summary>
    /// Names are matched case-insensitively through ToLowerInvariant; a change of Name also raises
    /// DisplayName and a change of Description also raises DisplayDescription, since those are
    /// derived from it. Any other name is forwarded unchanged.
    /// </summary>
    protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      switch (e.PropertyName.ToLowerInvariant())
      {
        case "name":
          NotifyPropertyChanged(e.PropertyName);
          NotifyPropertyChanged("DisplayName");
          break;
        case "description":
          NotifyPropertyChanged(e.PropertyName);
          NotifyPropertyChanged("DisplayDescription");
          break;
        default:
          NotifyPropertyChanged(e.PropertyName);
          break;
      }
    }

    /// <summary>
    /// Only the translated properties depend on the language, so only they are raised.
    /// </summary>
    protected override void Language_Changed(LanguageChangedMessage message)
    {
      NotifyPropertyChanged("DisplayName");
      NotifyPropertyChanged("DisplayDescription");
    }
  }
}
