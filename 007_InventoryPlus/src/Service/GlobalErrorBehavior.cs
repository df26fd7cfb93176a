using System;
using System.Collections.ObjectModel;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>Puts an error handler of the given type on every channel dispatcher of the service it marks.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class GlobalErrorBehaviorAttribute : Attribute, IServiceBehavior
    {
        private readonly Type errorHandlerType;

        public GlobalErrorBehaviorAttribute(Type errorHandlerType)
        {
            this.errorHandlerType = errorHandlerType;
        }

        public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase,
            Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            var handler = (IErrorHandler)Activator.CreateInstance(errorHandlerType);
            foreach (ChannelDispatcherBase dispatcherBase in serviceHostBase.ChannelDispatchers)
            {
                if (dispatcherBase is ChannelDispatcher dispatcher)
                    dispatcher.ErrorHandlers.Add(handler);
            }
        }

        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
        }
    }

    /// <summary>Logs a service operation's failure and sends it to the client as a fault with the exception's message.</summary>
    public sealed class GlobalErrorHandler : IErrorHandler
    {
        private static readonly Logger Log = LogManager.GetCurrentClassLogger();

        public bool HandleError(Exception error)
        {
            Log.Error(error, "Service operation failed");
            return true;
        }

        public void ProvideFault(Exception error, MessageVersion version, ref System.ServiceModel.Channels.Message fault)
        {
            if (error is FaultException)
                return;
            var faultException = new FaultException(error.Message);
            fault = System.ServiceModel.Channels.Message.CreateMessage(version, faultException.CreateMessageFault(), faultException.Action);
        }
    }
}
