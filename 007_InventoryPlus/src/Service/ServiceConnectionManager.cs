using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Discovery;
using InventoryPlus.Library;
using InventoryPlus.Service;
using NLog;

/// <summary>
/// The WCF side of the networked ("smart client") mode: on the machine that holds the company database it hosts the
/// repository service (and the reporting service one port above); on the other machines it finds that host by
/// WS-Discovery and keeps the repository and reporting clients that RepositoryServiceRouter and ReportingServiceClient
/// call through.
/// </summary>
internal sealed class ServiceConnectionManager
{
    private static readonly Logger Log = LogManager.GetCurrentClassLogger();
    private static readonly ServiceConnectionManager instance = new ServiceConnectionManager();
    private const string RepositoryPath = "RepositoryService";
    private const string ReportingPath = "RepositoryReportingService";

    private ServiceConnectionManager()
    {
    }

    public static ServiceConnectionManager Instance => instance;

    public ServiceProxy<IRepositoryService> repositoryClient;
    public ServiceProxy<IRepositoryReportingService> reportingClient;
    public ServiceHost repositoryHost;
    public ServiceHost reportingHost;

    /// <summary>The binding both services use: TCP without transport security, large messages (report and master data sets).</summary>
    public Binding CreateRepositoryBinding()
    {
        return new NetTcpBinding(SecurityMode.None)
        {
            MaxReceivedMessageSize = int.MaxValue,
            MaxBufferPoolSize = int.MaxValue,
            ReaderQuotas = System.Xml.XmlDictionaryReaderQuotas.Max,
            SendTimeout = TimeSpan.FromMinutes(5),
            ReceiveTimeout = TimeSpan.FromHours(12)
        };
    }

    /// <summary>The networked mode is offered for the database kinds several machines can share (SQLite file on this host, SQL Server).</summary>
    public bool IsDatabaseTypeSupported()
    {
        var type = InvPlusDbHelper.Instance.GetDatabaseType();
        return type == Business.Data.Constants.DataBaseType.SQLite || type == Business.Data.Constants.DataBaseType.SQL_Server;
    }

    /// <summary>Opens the repository host (and with <paramref name="withReporting"/> the reporting host) on this machine, announced by WS-Discovery.</summary>
    public bool StartRepositoryHost(bool withReporting)
    {
        try
        {
            int port = SmartClientSettings.Current.Server.Port;
            repositoryHost = new ServiceHost(typeof(RepositoryService), new Uri($"net.tcp://{Environment.MachineName}:{port}/"));
            repositoryHost.AddServiceEndpoint(typeof(IRepositoryService), CreateRepositoryBinding(), RepositoryPath);
            repositoryHost.Description.Behaviors.Add(new ServiceDiscoveryBehavior());
            repositoryHost.AddServiceEndpoint(new UdpDiscoveryEndpoint());
            repositoryHost.Open();
            if (withReporting)
            {
                reportingHost = new ServiceHost(typeof(LocalServiceProvider), new Uri($"net.tcp://{Environment.MachineName}:{port + 1}/"));
                reportingHost.AddServiceEndpoint(typeof(IRepositoryReportingService), CreateRepositoryBinding(), ReportingPath);
                reportingHost.Open();
            }
            return repositoryHost.State == CommunicationState.Opened;
        }
        catch (Exception ex)
        {
            Log.Error(ex, "Repository host could not be opened");
            StopRepositoryHost();
            return false;
        }
    }

    /// <summary>Closes (or on failure aborts) both hosts.</summary>
    public void StopRepositoryHost()
    {
        CloseHost(ref repositoryHost);
        CloseHost(ref reportingHost);
    }

    /// <summary>Null when this machine hosts nothing; else whether the repository host is open.</summary>
    public bool? IsRepositoryHostOpened()
    {
        if (repositoryHost == null)
            return false;
        return repositoryHost.State == CommunicationState.Opened;
    }

    /// <summary>Looks for a repository host on the network (WS-Discovery, optionally restricted to a scope) and keeps what it finds.</summary>
    public bool DiscoverCacheServer(string scope)
    {
        try
        {
            var criteria = new FindCriteria(typeof(IRepositoryService)) { Duration = TimeSpan.FromSeconds(3) };
            if (!string.IsNullOrEmpty(scope))
                criteria.Scopes.Add(new Uri(scope));
            using (var discovery = new DiscoveryClient(new UdpDiscoveryEndpoint()))
            {
                FindResponse response = discovery.Find(criteria);
                Utility.Instance.DiscoveryEndpoints = response.Endpoints.ToList();
            }
            return Utility.Instance.DiscoveryEndpoints.Count > 0;
        }
        catch (Exception ex)
        {
            Log.Error(ex, "Discovery failed");
            Utility.Instance.DiscoveryEndpoints = new List<EndpointDiscoveryMetadata>();
            return false;
        }
    }

    /// <summary>The repository addresses to try: the discovered ones, else the configured server.</summary>
    public IEnumerable<EndpointAddress> GetCandidateEndpoints()
    {
        var found = Utility.Instance.DiscoveryEndpoints;
        if (found != null && found.Count > 0)
            return found.Select(e => e.Address).ToList();
        var server = SmartClientSettings.Current.Server;
        if (string.IsNullOrEmpty(server.Host) || server.Port <= 0)
            return Enumerable.Empty<EndpointAddress>();
        return new[] { new EndpointAddress($"net.tcp://{server.Host}:{server.Port}/{RepositoryPath}") };
    }

    /// <summary>Connects the repository client to the first candidate that opens, and the reporting client beside it.</summary>
    public void ConnectRepositoryClient()
    {
        foreach (EndpointAddress address in GetCandidateEndpoints())
        {
            var client = new ServiceProxy<IRepositoryService>(CreateRepositoryBinding(), address);
            try
            {
                client.Open();
                repositoryClient = client;
                AttachClientFaultHandler();
                ConnectReportingToAddress(address.Uri.Host, address.Uri.Port + 1);
                RepositoryServiceRouter.Instance.IsRemoteServiceAvailable = true;
                return;
            }
            catch (Exception ex)
            {
                Log.Warn(ex, "Repository service not reachable at " + address.Uri);
                client.Abort();
            }
        }
    }

    /// <summary>Connects the reporting client to the reporting service at <paramref name="address"/>:<paramref name="port"/>.</summary>
    public bool ConnectReportingToAddress(string address, int port)
    {
        var client = new ServiceProxy<IRepositoryReportingService>(CreateRepositoryBinding(),
            new EndpointAddress($"net.tcp://{address}:{port}/{ReportingPath}"));
        try
        {
            client.Open();
            reportingClient = client;
            return true;
        }
        catch (Exception ex)
        {
            Log.Warn(ex, "Reporting service not reachable");
            client.Abort();
            reportingClient = null;
            return false;
        }
    }

    /// <summary>Whether the repository client answers (opened, or with <paramref name="reconnect"/> after a reconnect).</summary>
    public bool CheckRepositoryClient(bool reconnect)
    {
        if (repositoryClient != null && repositoryClient.State == CommunicationState.Opened)
            return true;
        if (!reconnect)
            return repositoryClient != null && repositoryClient.State != CommunicationState.Faulted;
        ResetRepositoryClient();
        return repositoryClient != null && repositoryClient.State == CommunicationState.Opened;
    }

    /// <summary>A faulted repository channel marks the remote service unavailable, so calls go to the local repository.</summary>
    public void AttachClientFaultHandler()
    {
        var client = repositoryClient;
        if (client == null)
            return;
        client.InnerChannel.Faulted -= OnClientFaulted;
        client.InnerChannel.Faulted += OnClientFaulted;
    }

    /// <summary>Drops the repository client and connects a new one.</summary>
    public void ResetRepositoryClient()
    {
        ShutdownRepositoryClient();
        ConnectRepositoryClient();
    }

    /// <summary>After a fault reply: a faulted client is replaced.</summary>
    public void RecoverRepositoryClient()
    {
        if (repositoryClient != null && repositoryClient.State == CommunicationState.Faulted)
            ResetRepositoryClient();
    }

    /// <summary>Closes (or aborts) both clients.</summary>
    public void ShutdownRepositoryClient()
    {
        CloseClient(ref repositoryClient);
        CloseClient(ref reportingClient);
    }

    private void OnClientFaulted(object sender, EventArgs e)
    {
        Log.Warn("Repository service channel faulted");
        RepositoryServiceRouter.Instance.IsRemoteServiceAvailable = false;
    }

    private static void CloseHost(ref ServiceHost host)
    {
        if (host == null)
            return;
        try
        {
            if (host.State == CommunicationState.Faulted)
                host.Abort();
            else
                host.Close();
        }
        catch
        {
            host.Abort();
        }
        host = null;
    }

    private static void CloseClient<T>(ref ServiceProxy<T> client) where T : class
    {
        if (client == null)
            return;
        try
        {
            if (client.State == CommunicationState.Faulted)
                client.Abort();
            else
                client.Close();
        }
        catch
        {
            client.Abort();
        }
        client = null;
    }
}
