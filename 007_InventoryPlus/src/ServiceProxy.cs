/*
 * A generic WCF client whose default constructor looks up the endpoint configuration named after
 * the contract type; Client exposes the channel.
 */
using System.ServiceModel;
using System.ServiceModel.Channels;

internal partial class ServiceProxy<T> : ClientBase<T> where T : class
{
    public ServiceProxy() : base(typeof(T).Name)
    {
    }

    public ServiceProxy(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress)
    {
    }

    public T Client
    {
        get { return Channel; }
    }
}
