namespace ModelBase
{
    /// <summary>A model: an entity that wraps a primary entity of type TPrimary.</summary>
    public interface IModel<T, TPrimary> : IEntity where TPrimary : IEntity
    {
        TPrimary PrimaryEntity { get; }
    }
}
