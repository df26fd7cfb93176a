/*
 * Declares a WCF service contract whose three operations each take a string id.
 */
using GalaSoft.MvvmLight;
using System.Collections.Concurrent;
using System.ServiceModel;

namespace InventoryPlus.Library
{
    /// <summary>
    /// Only members marked OperationContract are exposed to WCF callers.
    /// </summary>
    [ServiceContract]
    public interface IRegistrationService
    {
        [OperationContract]
        void AddClient(string id);

        [OperationContract]
        void DeleteClient(string id);

        [OperationContract]
        string GetRegId(string id);
    }
}
