/*
 * Base for observable lists of view models that carry a name, a set of commands and an optional
 * selected id.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using System.Security;
namespace CYSADEX.Presentation.Product.ViewModels
{
  public abstract class ViewModelListBase<T> : ObservableCollection<T>, IViewModelListBase
  {
    private readonly string _name;
    private readonly ObservableCollection<RelayCommand> _commands;
    private Guid? _selectedId;

    private string Name => "List of " + _name;
    public Guid? SelectedId
    {
      get => _selectedId;
      set => _selectedId = value;
    }
    public ObservableCollection<RelayCommand> Commands => _commands;

    /// <summary>
    /// Private, so derived classes must call the public constructor and supply a name and commands.
    /// </summary>
    private ViewModelListBase()
    {
    }
    public ViewModelListBase(string name, List<RelayCommand> commands)
    {
      _name = name;
      // The commands are copied into a new collection, so later changes to the passed list do not
      // reach Commands; a null list throws ArgumentNullException.
      _commands = new ObservableCollection<RelayCommand>(commands);
    }

    #region IDisposable Support

    private bool disposedValue = false;

    /// <summary>
    /// Runs once, and later calls do nothing; the commands are cleared only when disposing is true,
    /// and the list's own items are left as they are.
    /// </summary>
    protected virtual void Dispose(bool disposing)
    {
      if (!disposedValue)
      {
        if (disposing)
        {
          _commands.Clear();
        }

        disposedValue = true;
      }
    }

    public void Dispose()
    {
      Dispose(true);
    }
    #endregion

  }
}
