/*
 * Two ICommand implementations forward Execute and CanExecute to delegates supplied at
 * construction. One casts the command parameter to T; the other ignores it. Both tie
 * CanExecuteChanged to CommandManager.RequerySuggested, so bound controls re-query availability
 * when WPF suggests it, not when the command's own state changes.
 */
using System;
using System.Windows.Input;

namespace Coffee.Wpf.Command {
    public class RelayCommand<T> : ICommand {
        private readonly Predicate<T> _canExecute;
        private readonly Action<T> _execute;

        public RelayCommand(Action<T> execute) : this(execute, null) { }

        /// <summary>
        /// Only execute is required. A null canExecute makes CanExecute always return true.
        /// </summary>
        public RelayCommand(Action<T> execute, Predicate<T> canExecute) {
            if (execute == null)
                throw new ArgumentNullException(nameof(execute));
            _execute   = execute;
            _canExecute = canExecute;
        }

        /// <summary>
        /// The predicate is re-run whenever CommandManager raises RequerySuggested. Call
        /// CommandManager.InvalidateRequerySuggested to force a refresh. A null parameter with a
        /// value-type T, as WPF passes before the binding has a value, can't execute.
        /// </summary>
        public bool CanExecute(object parameter) { return _canExecute == null || (parameter != null || default(T) == null) && _canExecute((T) parameter); }

        /// <summary>
        /// Unlike CanExecute, this has no null guard. A null parameter with a value-type T throws
        /// on unboxing, and a parameter of another type throws InvalidCastException.
        /// </summary>
        public void Execute(object parameter) { _execute((T) parameter); }

        public event EventHandler CanExecuteChanged {
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }
    }

    public class RelayCommand : ICommand {
        private readonly Func<bool> _canExecute;
        private readonly Action _execute;

        public RelayCommand(Action execute) : this(execute, null) { }

        public RelayCommand(Action execute, Func<bool> canExecute) {
            if (execute == null)
                throw new ArgumentNullException(nameof(execute));
            _execute   = execute;
            _canExecute = canExecute;
        }

        /// <summary>
        /// The parameter is ignored, so availability depends only on the delegate.
        /// </summary>
        public bool CanExecute(object parameter) { return _canExecute == null || _canExecute(); }

        public void Execute(object parameter) { _execute(); }

        public event EventHandler CanExecuteChanged {
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }
    }
}
