using System;

internal partial class ServiceProxy<T>
{
    /// <summary>Releases the client (ClientBase implements IDisposable explicitly: Close, or Abort when faulted).</summary>
    public void Dispose() => ((IDisposable)this).Dispose();
}
