using System;
using System.Collections.ObjectModel;

namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// A named list of view models with its commands and the id selected in it.
    /// </summary>
    public interface IViewModelListBase : IDisposable
    {
        Guid? SelectedId { get; set; }

        ObservableCollection<RelayCommand> Commands { get; }
    }
}
