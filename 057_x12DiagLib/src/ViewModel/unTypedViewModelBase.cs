/*
 * Base view model that holds a model implementing INotifyPropertyChanged and re-raises the model's
 * property changes on the UI thread. InitModelDependencies, called with the view model's own type,
 * reads InjectModelDependency attributes into ModelProps, which maps each model property name to
 * the view-model properties that depend on it. ModelPropertyChanged then raises those dependent
 * names and also the model's own property name. AttentionNeeded lets subclasses signal the view
 * with an AttnType and any object.
 */
using GalaSoft.MvvmLight.Threading;
using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using x12core;

namespace x12DiagLib.ViewModel {
    public interface IHasBaseModel {
        INotifyPropertyChanged BModel {
            get;
        }
    }
    public class unTypedViewModelBase : INotifyPropertyChanged, IHasBaseModel {
        public enum AttnType {
            showEE,
            cloneme,
        }
        public delegate void delAttentionNeeded (AttnType atp, unTypedViewModelBase sender, object objPTR);
        public event delAttentionNeeded AttentionNeeded;
        protected virtual void RaiseAttnNeeded (AttnType atp, object objPTR) {
            if (AttentionNeeded != null) {
                AttentionNeeded (atp, this, objPTR);
            }
        }

        /// <summary>
        /// Keys are model property names and values are view-model property names; a name can
        /// appear more than once, and it is then raised more than once.
        /// </summary>
        public Dictionary<string, List<string>> ModelProps = new Dictionary<string, List<string>>();
        public unTypedViewModelBase() {
        }
        public unTypedViewModelBase (BaseNotifyingModel md) {
            model = md;
        }
        public virtual INotifyPropertyChanged BModel {
            get {
                return model;
            }
            set {
                // Reference comparison, so assigning the current model again does not attach a
                // second handler.
                if (value != model) {
                    if (model != null) {
                        // Detaching first stops changes on the old model from reaching this view
                        // model.
                        model.PropertyChanged -= new PropertyChangedEventHandler (ModelPropertyChanged);
                    }
                    model = value;
                    OnPropertyChanged (nameof(BModel));
                    if (model != null) {
                        model.PropertyChanged += new PropertyChangedEventHandler (ModelPropertyChanged);
                    }
                }
            }
        }
        public event PropertyChangedEventHandler PropertyChanged;
        protected virtual void OnPropertyChanged (string propertyName = null) {
            if (PropertyChanged != null) {
                PropertyChanged (this, new PropertyChangedEventArgs (propertyName));
            }
        }
        protected INotifyPropertyChanged model;
        /// <param name="tt">This typeof ViewModel</param>
        public void InitModelDependencies (Type tt) {
            // GetProperties without flags returns public properties only, and passing true to
            // GetCustomAttributes includes inherited attributes.
            PropertyInfo[] pis = tt.GetProperties ();
            for (int i = 0; i < pis.Length; i++) {
                PropertyInfo pi = pis [i];
                foreach (var o in pi.GetCustomAttributes (typeof (InjectModelDependency), true)) {
                    string [] props = ((InjectModelDependency) o).PropList;
                    foreach (var s in props) {
                        if (!ModelProps.ContainsKey (s))
                            ModelProps.Add (s, new List<string> ());
                        ModelProps [s].Add (pi.Name);
                    }
                }
            }
        }
        protected virtual void ModelPropertyChanged (object sender, PropertyChangedEventArgs e) {
            if (ModelProps.ContainsKey (e.PropertyName)) {
                foreach (var p in ModelProps [e.PropertyName]) {
                    // Each queued lambda gets its own p because foreach declares a new variable
                    // per iteration.
                    DispatcherHelper.CheckBeginInvokeOnUI (() => {
                        OnPropertyChanged (p);
                    });
                }
            }
            //we'll pass it on automagically in the UI thread, so ViewModel code can interrogate the VM property and know it's on the UI
            DispatcherHelper.CheckBeginInvokeOnUI (() => {
                OnPropertyChanged (e.PropertyName);
            });
        }
        public virtual void RaisePropertyChanged (string pname) {
            OnPropertyChanged (pname);
        }
        /// <summary>
        /// Empty virtual hook for subclasses; this class does not implement IDisposable.
        /// </summary>
        public virtual void Dispose () {
        }
    }
}
