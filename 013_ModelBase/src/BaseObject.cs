using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Runtime.Serialization;

namespace ModelBase
{
    /// <summary>
    /// Base of models and entities: raises PropertyChanged (unless events are disabled), keeps the
    /// dirty state and clones through its data contract.
    /// </summary>
    [DataContract]
    public abstract class BaseObject : IBaseObject, INotifyPropertyChanged
    {
        [DataMember]
        private DirtyState _dirtyState;

        public event PropertyChangedEventHandler PropertyChanged;

        protected BaseObject(bool propertyChangeEventDisabled)
        {
            PropertyChangeEventDisabled = propertyChangeEventDisabled;
        }

        public bool PropertyChangeEventDisabled { get; set; }

        public virtual DirtyState DirtyState { get => _dirtyState; set => _dirtyState = value; }

        public virtual bool IsDirty => DirtyState != DirtyState.Unchanged;

        public virtual void MakeClean()
        {
            DirtyState = DirtyState.Unchanged;
        }

        /// <summary>Sets the field; a change marks an unchanged object Modified and raises PropertyChanged.</summary>
        protected virtual bool SetProperty<PT>(string propertyName, ref PT propertyField, PT newValue)
        {
            if (EqualityComparer<PT>.Default.Equals(propertyField, newValue))
                return false;
            var priorValue = propertyField;
            propertyField = newValue;
            if (DirtyState == DirtyState.Unchanged)
                DirtyState = DirtyState.Modified;
            OnPropertyChanged(propertyName, priorValue, newValue);
            return true;
        }

        protected virtual void OnPropertyChanged(string propertyName, object priorValue, object newValue)
        {
            NotifyPropertyChanged(propertyName);
        }

        protected void NotifyPropertyChanged(string propertyName)
        {
            if (!PropertyChangeEventDisabled)
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>A deep copy made by writing and reading this object's data contract.</summary>
        public TClone CreateAClone<TClone>()
        {
            var serializer = new DataContractSerializer(GetType());
            using (var stream = new MemoryStream())
            {
                serializer.WriteObject(stream, this);
                stream.Position = 0;
                return (TClone)serializer.ReadObject(stream);
            }
        }
    }
}
