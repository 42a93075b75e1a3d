/*
 * Wraps a product's strategies as StrategyViewModel items for a strategy choice and forwards
 * StrategyId and CanSwitchStrategy to the product. The list is filled once in the constructor and
 * rebuilt in full whenever the product's Strategies collection raises CollectionChanged; Dispose
 * detaches that handler before disposing the items.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

namespace CYSADEX.Presentation.Product.ViewModels
{
  public class StrategyChoiceViewModel : ViewModelBase<IProduct>
  {
    private ObservableCollection<StrategyViewModel> _strategyViewModels = new ObservableCollection<StrategyViewModel>();

    public StrategyChoiceViewModel(IProduct business)
      : base(business)
    {
      // The list is filled before the handler is attached, so only later changes to Strategies
      // trigger a rebuild.
      foreach (var strategy in business.Strategies)
      {
        _strategyViewModels.Add(new StrategyViewModel(strategy));
      }

      Business.Strategies.CollectionChanged += Strategies_CollectionChanged;
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string DisplayName => Translate("Strategy");

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool CanSwitchStrategy => Business.CanSwitchStrategy;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public ObservableCollection<StrategyViewModel> StrategyViewModels => _strategyViewModels;

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Guid StrategyId
    {
      get { return Business.StrategyId; }
      set { Business.StrategyId = value; }
    }

    protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      NotifyPropertyChanged(e.PropertyName);
    }

    /// <summary>
    /// DisplayName is translated on every read, so a language change only needs to raise its name.
    /// </summary>
    protected override void Language_Changed(LanguageChangedMessage message)
    {
      NotifyPropertyChanged("DisplayName");
    }

    /// <summary>
    /// The event arguments are ignored: every existing item is disposed and the list is rebuilt
    /// from Business.Strategies, so adding one strategy to three disposes three view models and
    /// creates four.
    /// </summary>
    private void Strategies_CollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
    {
      foreach (var item in _strategyViewModels)
      {
        item.Dispose();
      }
      _strategyViewModels.Clear();

      foreach (var strategy in Business.Strategies)
      {
        _strategyViewModels.Add(new StrategyViewModel(strategy));
      }
    }

    protected override void Dispose(bool disposing)
    {
      if (!(Business is null))
      {
        Business.Strategies.CollectionChanged -= Strategies_CollectionChanged;
      }

      foreach (var item in _strategyViewModels)
      {
        item.Dispose();
      }
      _strategyViewModels.Clear();

      base.Dispose(disposing);
    }
  }
}
