namespace ModelBase
{
    /// <summary>What a model's own type (the T of Model&lt;T, TPrimary&gt;) is: a ModelBase object.</summary>
    public interface IBaseObject
    {
    }
}
