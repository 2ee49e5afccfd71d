using System;
using System.Windows.Input;

namespace x12DiagLib.ViewModel {
    /// <summary>
    /// Implements ICommand using delegates
    /// </summary>
    public class DelegateCommand : ICommand {
        private readonly Action _action;
        public DelegateCommand(Action action) {
            _action = action;
        }
        /// <summary>
        /// a command which does not have an associated parameter
        /// </summary>
        public void Execute(object parameter) {
            // The command parameter is ignored.
            _action();
        }
        /// <summary>
        /// Always true, so bound controls are never disabled by this command.
        /// </summary>
        public bool CanExecute(object parameter) {
            return true;
        }
        public event EventHandler CanExecuteChanged;
    }
}
