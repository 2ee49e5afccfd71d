using System.ComponentModel;

namespace x12DiagLib.ViewModel
{
    /// <summary>
    /// Defines a strongly typed ViewModel Base
    /// </summary>
    /// <typeparam name="T">The model</typeparam>
    public class TypedViewModelBase<T> : unTypedViewModelBase where T : INotifyPropertyChanged
    {
        public TypedViewModelBase() : base()
        {
        }

        /// <summary>
        /// The model is handed to the base through the inherited field, so Model returns it cast
        /// back to T.
        /// </summary>
        public TypedViewModelBase(T md) : base()
        {
            model = md;
        }

        /// <summary>
        /// The cast fails at runtime if BModel holds an object that is not a T.
        /// </summary>
        public virtual T Model
        {
            get
            {
                return (T)BModel;
            }
        }
    }
}
