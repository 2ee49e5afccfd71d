/*
 * Supplies a placeholder model whose only state is a BModel reference, notifying listeners only
 * when a different object is assigned, plus a view model typed on it that takes no constructor
 * argument.
 */
using System.ComponentModel;

namespace x12DiagLib.ViewModel
{
    public class emptyModel : x12core.BaseNotifyingModel, IHasBaseModel
    {
        INotifyPropertyChanged _T;
        public INotifyPropertyChanged BModel {
            get {
                return _T;
            }
            set {
                if (ReferenceEquals(_T, value))
                    return;
                _T = value;
                OnPropertyChanged(nameof(BModel));
            }
        }
    }

    public class emptyViewModel : TypedViewModelBase<emptyModel>
    {
        public emptyViewModel() : base()
        {
            
        }
    }
}
