/*
 * Wraps a primary entity of type TPrimary and forwards most data-layer state to it: the id, audit
 * fields, status, dirty state and access state. Each forwarding property returns a fixed default
 * when PrimaryEntity reads as null. Equality and hashing go by PSRid, the entity's ID, when it is
 * set. SetProperty raises OnPropertyChanged only when a value really changes, and
 * UpdatePrimaryEntity swaps in a new entity while keeping the current dirty state by default.
 */
using System;
using System.Runtime.Serialization;

namespace ModelBase
{
    [DataContract(Name = "Model{0}{1}")]
    public abstract class Model<T, TPrimary> : BaseObject, IModel<T, TPrimary>
                                    where T : IBaseObject
                                    where TPrimary : IEntity, new()
    {
        #region Properties
        [DataMember]
        protected TPrimary _primaryEntity;
        /// <summary>
        /// The getter creates a TPrimary with its parameterless constructor the first time it is
        /// read while the field is null. Reading the property therefore also fills _primaryEntity.
        /// </summary>
        public virtual TPrimary PrimaryEntity { 
                            get 
                            { 
                                if (_primaryEntity == null)
                                    _primaryEntity = new TPrimary();
                                return _primaryEntity; 
                            } 
                            set => SetProperty(nameof(PrimaryEntity), ref _primaryEntity, value); 
        }
        /// <summary>
        /// This reads the field, not the property, so it gives false before any entity exists
        /// instead of creating one.
        /// </summary>
        public virtual bool HasValidPrimaryEntity => _primaryEntity != null && _primaryEntity.IsValid;
        #endregion
        #region Constructors
        public Model() : this(false) { }
        /// <summary>
        /// The constructor chain runs this(false) first and then assigns through the property
        /// setter, so SetProperty may raise a change notification.
        /// </summary>
        public Model(TPrimary primaryEntity) : this(false) { this.PrimaryEntity = primaryEntity; }
        public Model(bool propertyChangeEventDisabled) : base(propertyChangeEventDisabled) { }
        #endregion
        #region Data Layer Wrapping
        /// <summary>
        /// Reading PSRid through PrimaryEntity can create an empty entity as a side effect of the
        /// lazy getter.
        /// </summary>
        public virtual int? PSRid { get {   return PrimaryEntity != null ? PrimaryEntity.ID : null;
                                                        }
                                                set {   if (PrimaryEntity != null) PrimaryEntity.ID = value;
                                                    }
                                }

                    /// <summary>
                    /// This is a separate auto-property, not linked to PrimaryEntity.ID or PSRid.
                    /// </summary>
                    public int? ID { get; set; }

        public virtual DateTime LastChangeDateTime { get => LastChangeDateTimeUTC.convertToLocalTime(); }
        public virtual DateTime LastChangeDateTimeUTC { get => PrimaryEntity != null ? PrimaryEntity.LastChangeDateTimeUTC : DateTimeExtensions.UTCdefaultValue; 
                                                        set { if (PrimaryEntity != null) PrimaryEntity.LastChangeDateTimeUTC = value; }  }
        public virtual string LastChangeUser { get => PrimaryEntity != null ? PrimaryEntity.LastChangeUser : string.Empty; 
                                                        set { if (PrimaryEntity != null) PrimaryEntity.LastChangeUser = value; }  }
        public virtual DateTime CreationDateTime { get => CreationDateTimeUTC.convertToLocalTime(); }
        public virtual DateTime CreationDateTimeUTC { get => PrimaryEntity != null ? PrimaryEntity.CreationDateTimeUTC : DateTimeExtensions.UTCdefaultValue;
                                                        set { if (PrimaryEntity != null) PrimaryEntity.CreationDateTimeUTC = value; }  }
        public virtual string CreationUser { get => PrimaryEntity != null ? PrimaryEntity.CreationUser : string.Empty;
                                                        set { if (PrimaryEntity != null) PrimaryEntity.CreationUser = value; } }
        public virtual Status Status { get => PrimaryEntity != null ? PrimaryEntity.Status : Status.Active; 
                                                        set { if (PrimaryEntity != null)    PrimaryEntity.Status = value; } }
        public virtual bool BeingUsed { get => PrimaryEntity != null ? PrimaryEntity.BeingUsed : false; 
                                                        set { if (PrimaryEntity != null) PrimaryEntity.BeingUsed = value; } }
        /// <summary>
        /// This is true only for a model marked New whose IsValid is still false.
        /// </summary>
        public virtual bool IsPendingAdd => this.DirtyState == DirtyState.New && IsValid == false;
        public virtual bool IsPendingDelete  => this.DirtyState == DirtyState.Delete;

        /// <summary>
        /// The dirty state lives on the entity, so replacing PrimaryEntity changes what this
        /// property reports.
        /// </summary>
        public override DirtyState DirtyState {   get => PrimaryEntity != null ? PrimaryEntity.DirtyState : default(DirtyState);
                                                        set { if (PrimaryEntity != null) PrimaryEntity.DirtyState = value; }  }
        public virtual bool IsValid { get => PrimaryEntity != null ? PrimaryEntity.IsValid : false; }
        public override bool IsDirty { get => PrimaryEntity != null ? PrimaryEntity.IsDirty : false; }

        public virtual AccessType AccessType { get => PrimaryEntity != null ? PrimaryEntity.AccessType : default(AccessType);
                                                        // IsReadOnly and IsEditable are notified after every
                                                        // set, whether or not a value changed and whether or
                                                        // not an entity exists.
                                                        set { if (PrimaryEntity != null) PrimaryEntity.AccessType = value;
                                                            NotifyPropertyChanged(nameof(IsReadOnly));
                                                            NotifyPropertyChanged(nameof(IsEditable));
                                                            }  }
        public virtual bool IsEditable => IsReadOnly == false;
        public virtual bool IsReadOnly { get => PrimaryEntity != null ? PrimaryEntity.IsReadOnly : false; }

        public override void MakeClean()
        {
            if (PrimaryEntity != null)
                PrimaryEntity.MakeClean();
        }
        /// <summary>
        /// Data is copied only when the target implements IModel&lt;T, TPrimary&gt;; any other
        /// target is left untouched.
        /// </summary>
        public virtual void PopulateObjectCommonData<Target>(Target targetObject) where Target : IEntity
        {
            var targetIModel = targetObject as IModel<T, TPrimary>;
            if (targetIModel != null && PrimaryEntity != null)
                PrimaryEntity.PopulateObjectCommonData(targetIModel.PrimaryEntity);
        }
        #endregion
        /// <summary>
        /// With no entity, T0 is built by reflection with this model passed as the constructor
        /// argument; Activator throws if T0 has no matching constructor. Otherwise the entity's own
        /// CreateModel is used.
        /// </summary>
        public T0 CreateModel<T0, T1>() where T0 : IModel<T0, T1>, new() where T1 : IEntity
        {
            T0 returnValue;

            if (PrimaryEntity == null)
                returnValue = (T0)Activator.CreateInstance(typeof(T0), this);
            else
                returnValue = PrimaryEntity.CreateModel<T0, T1>();

            return returnValue;
        }

        public virtual void SetToNew()
        {
            // PSRid is cleared before the model is marked New, so GetHashCode then falls back to
            // the base hash.
            PSRid = null;
            this.DirtyState = DirtyState.New;
        }

        public IEntity TrimToPSRid()
        {
            // The copy has the same runtime type and is built with its parameterless constructor.
            var returnValue = (Model<T, TPrimary>)Activator.CreateInstance(GetType());

            // Events are off while the trimmed entity is assigned, so the assignment raises no
            // notification. Afterwards the copy takes this model's setting, not its own initial
            // value.
            returnValue.PropertyChangeEventDisabled = true;

            if (PrimaryEntity != null)
                returnValue.PrimaryEntity = (TPrimary)PrimaryEntity.TrimToPSRid();

            
            returnValue.PropertyChangeEventDisabled = PropertyChangeEventDisabled;

            return returnValue;
        }

        public virtual T CreateAClone()
        {
            return this.CreateAClone<T>();
        }

        public override bool Equals(object obj)
        {
            // A null argument goes to the typed overload; anything that is not a T is never equal.
            if (obj == null)
                return Equals((T)obj);
            else if (obj is T)
                return Equals((T)obj);
            else
                return false;
        }

        public virtual bool Equals(T obj)
        {
            // Null counts as equal only to an invalid, clean model. Otherwise hash codes are
            // compared: for example, two models with PSRid 42 both hash as 42.GetHashCode() and
            // are equal.
            if (obj == null)
                return IsValid == false && IsDirty == false;
            else
                return obj.GetHashCode() == this.GetHashCode();
        }

        public override int GetHashCode()
        {
            // Without a PSRid, two different instances usually differ because the base hash is
            // used.
            return PSRid != null ? PSRid.GetHashCode() : base.GetHashCode();
        }

        protected override bool SetProperty<PT>(string propertyName, ref PT propertyField, PT newValue)
        {
            // The field is written even when the value is the same. Only a difference found by
            // object.Equals raises the event: old 5 and new 5 give false and no event.
            var priorValue = propertyField;
            propertyField = newValue;
            var returnValue = Equals(priorValue, newValue) == false;
            if (returnValue)
                OnPropertyChanged(propertyName, priorValue, propertyField);
            
            return returnValue;
        }

        public virtual void UpdatePrimaryEntity(TPrimary primaryEntity)
        {
            UpdatePrimaryEntity(primaryEntity, true);
        }
        public virtual void UpdatePrimaryEntity(TPrimary primaryEntity, bool retainDirtyState)
        {
            // The dirty state is captured before the swap because it is read from the current
            // entity. With retainDirtyState set, it is then written onto the new entity. The
            // one-argument overload always retains it.
            var dirtyState = this.DirtyState;
            PrimaryEntity = primaryEntity;

            if (retainDirtyState)
                this.DirtyState = dirtyState;
        }
    }


}
