using System;

namespace ModelBase
{
    /// <summary>A stored record: its id, audit data, status, dirty state and access.</summary>
    public interface IEntity
    {
        int? ID { get; set; }
        bool IsValid { get; }
        DateTime LastChangeDateTimeUTC { get; set; }
        string LastChangeUser { get; set; }
        DateTime CreationDateTimeUTC { get; set; }
        string CreationUser { get; set; }
        Status Status { get; set; }
        bool BeingUsed { get; set; }
        DirtyState DirtyState { get; set; }
        bool IsDirty { get; }
        AccessType AccessType { get; set; }
        bool IsReadOnly { get; }
        void MakeClean();
        void PopulateObjectCommonData<Target>(Target targetObject) where Target : IEntity;
        T0 CreateModel<T0, T1>() where T0 : IModel<T0, T1>, new() where T1 : IEntity;
        IEntity TrimToPSRid();
    }
}
