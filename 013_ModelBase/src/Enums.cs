namespace ModelBase
{
    public enum DirtyState
    {
        Unchanged,
        New,
        Modified,
        Delete,
    }

    public enum Status
    {
        Active,
    }

    public enum AccessType
    {
        ReadWrite,
        ReadOnly,
    }
}
