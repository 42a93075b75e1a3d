/*
 * Wraps delegates as a WPF ICommand with a fixed name and a display name computed on demand. The
 * display-name and execute delegates are required; the can-execute predicate is optional.
 */
using System;
using System.Diagnostics;
using System.Windows.Input;

namespace CYSADEX.Presentation;

public class RelayCommand : ICommand
{
	private readonly string _Name;

	private readonly Func<string> _GetDisplayName;

	private readonly Action<object> _Execute;

	private readonly Predicate<object> _CanExecute;

	public string Name => _Name;

	/// <summary>
	/// The delegate runs on every read, so the text can change over time.
	/// </summary>
	public string DisplayName => _GetDisplayName();

	public RelayCommand(string name, Func<string> getDisplayName, Action<object> execute)
		: this(name, getDisplayName, execute, null)
	{
	}

	public RelayCommand(string name, Func<string> getDisplayName, Action<object> execute, Predicate<object> canExecute)
	{
		if (getDisplayName == null)
		{
			throw new ArgumentNullException("getDisplayName");
		}
		if (execute == null)
		{
			throw new ArgumentNullException("execute");
		}
		_Name = name;
		_GetDisplayName = getDisplayName;
		_Execute = execute;
		_CanExecute = canExecute;
	}

	[DebuggerStepThrough]
	public bool CanExecute(object parameter)
	{
		// A null predicate means the command is always executable.
		return _CanExecute == null || _CanExecute(parameter);
	}

	/// <summary>
	/// Handlers are forwarded to the static CommandManager.RequerySuggested, so WPF re-polls
	/// CanExecute whenever it suggests a requery.
	/// </summary>
	public event EventHandler CanExecuteChanged
	{
		add
		{
			CommandManager.RequerySuggested += value;
		}
		remove
		{
			CommandManager.RequerySuggested -= value;
		}
	}

	public void Execute(object parameter)
	{
		_Execute.Invoke(parameter);
	}
}
