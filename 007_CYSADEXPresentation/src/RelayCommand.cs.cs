/*
 * ICommand that forwards Execute and CanExecute to delegates given at construction. It also
 * exposes a fixed Name and a DisplayName recomputed from a delegate on each read.
 * CanExecuteChanged is not raised by the class; it is tied to the WPF CommandManager's
 * RequerySuggested event.
 */
using System;
using System.Diagnostics;
using System.Windows.Input;

namespace CYSADEX.Presentation
{
    /// <summary>
    /// A command whose sole purpose is to 
    /// relay its functionality to other
    /// objects by invoking delegates. The
    /// default return value for the CanExecute
    /// method is 'true'.
    /// </summary>
    public class RelayCommand : ICommand
    {
        readonly string _Name;
        readonly Func<String> _GetDisplayName;
        readonly Action<object> _Execute;
        readonly Predicate<object> _CanExecute;

        public RelayCommand(string name, Func<String> getDisplayName, Action<object> execute)
            : this(name, getDisplayName, execute, null)
        {
        }

        /// <summary>
        /// getDisplayName and execute are required and throw ArgumentNullException when null; name
        /// and canExecute may be null.
        /// </summary>
        public RelayCommand(string name, Func<String> getDisplayName, Action<object> execute, Predicate<object> canExecute)
        {
            if (getDisplayName == null)
                throw new ArgumentNullException("getDisplayName");

            if (execute == null)
                throw new ArgumentNullException("execute");

            _Name = name;
            _GetDisplayName = getDisplayName;
            _Execute = execute;
            _CanExecute = canExecute;
        }

        public string Name
        {
            get { return _Name; }
        }

        public string DisplayName
        {
            // The delegate runs on every read, so the text can change with state.
            get { return _GetDisplayName(); }
        }

        [DebuggerStepThrough]
        public Boolean CanExecute(Object parameter)
        {
            // A null predicate makes the command always executable.
            return _CanExecute == null || _CanExecute(parameter);
        }

        public event EventHandler CanExecuteChanged
        {
            // Handlers go straight onto RequerySuggested and fire whenever the command manager
            // requeries commands.
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }

        public void Execute(Object parameter)
        {
            _Execute(parameter);
        }
    }
}
