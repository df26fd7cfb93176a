using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using ModelBase;
using Xunit;

namespace ModelBase.Tests
{
    [DataContract]
    public class Person : BaseObject, IEntity
    {
        [DataMember] string name;
        public Person() : base(false) { }
        public string Name { get => name; set => SetProperty(nameof(Name), ref name, value); }
        [DataMember] public int? ID { get; set; }
        public bool IsValid => !string.IsNullOrEmpty(Name);
        public DateTime LastChangeDateTimeUTC { get; set; }
        public string LastChangeUser { get; set; }
        public DateTime CreationDateTimeUTC { get; set; }
        public string CreationUser { get; set; }
        public Status Status { get; set; }
        public bool BeingUsed { get; set; }
        public AccessType AccessType { get; set; }
        public bool IsReadOnly => AccessType == AccessType.ReadOnly;
        public void PopulateObjectCommonData<Target>(Target targetObject) where Target : IEntity => targetObject.CreationUser = CreationUser;
        public T0 CreateModel<T0, T1>() where T0 : IModel<T0, T1>, new() where T1 : IEntity => (T0)Activator.CreateInstance(typeof(T0), this);
        public IEntity TrimToPSRid() => new Person { ID = ID };
    }

    [DataContract]
    public class PersonModel : Model<PersonModel, Person>
    {
        public PersonModel() { }
        public PersonModel(Person person) : base(person) { }
    }

    public class ModelTests
    {
        [Fact]
        public void PrimaryEntityChange_NotifiesOnce_AndModelsEqualByPSRid()
        {
            var model = new PersonModel(new Person { ID = 1 });
            var changed = new List<string>();
            model.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            var person = new Person { ID = 2 };
            model.PrimaryEntity = person;
            model.PrimaryEntity = person;
            Assert.Equal(new[] { "PrimaryEntity" }, changed);
            Assert.Equal(new PersonModel(new Person { ID = 2 }), model);
        }

        [Fact]
        public void SetToNew_ClearsId_AndIsPendingAddWhileInvalid()
        {
            var model = new PersonModel(new Person { ID = 5 });
            model.SetToNew();
            Assert.Null(model.PSRid);
            Assert.True(model.IsPendingAdd);
            model.PrimaryEntity.Name = "Ann";
            Assert.False(model.IsPendingAdd);
        }

        [Fact]
        public void UpdatePrimaryEntity_KeepsDirtyStateUnlessAsked()
        {
            var model = new PersonModel(new Person { DirtyState = DirtyState.Delete });
            model.UpdatePrimaryEntity(new Person());
            Assert.True(model.IsPendingDelete);
            model.UpdatePrimaryEntity(new Person(), false);
            Assert.Equal(DirtyState.Unchanged, model.DirtyState);
        }

        [Fact]
        public void AccessType_NotifiesReadOnlyAndEditable()
        {
            var model = new PersonModel(new Person());
            var changed = new List<string>();
            model.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            model.AccessType = AccessType.ReadOnly;
            Assert.Equal(new[] { "IsReadOnly", "IsEditable" }, changed);
            Assert.False(model.IsEditable);
        }

        [Fact]
        public void TrimToPSRid_KeepsOnlyTheId()
        {
            var model = new PersonModel(new Person { ID = 3, Name = "Ann" });
            var trimmed = (PersonModel)model.TrimToPSRid();
            Assert.Equal(3, trimmed.PSRid);
            Assert.Null(trimmed.PrimaryEntity.Name);
        }
    }
}
