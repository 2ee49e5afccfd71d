/*
 * Raises PropertyChanged for derived models, which call OnPropertyChanged with the changed
 * property's name after updating its value.
 */
using System.ComponentModel;

namespace x12core
{
    public class BaseNotifyingModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Without an argument the name is null, which data-binding listeners treat as all
        /// properties having changed.
        /// </summary>
        protected virtual void OnPropertyChanged(string propertyName = null)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }
    }

}
