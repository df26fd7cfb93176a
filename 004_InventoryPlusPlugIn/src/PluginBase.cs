using System;
using System.Collections.Generic;

namespace InventoryPlusPlugIn
{
    /// <summary>
    /// Base of a plug-in: holds its kinds, membership and user, raises <see cref="PluginEvent"/>, and leaves the services a
    /// plug-in does not offer as no-ops.
    /// </summary>
    public abstract class PluginBase : IVisualPlugin
    {
        protected PluginBase(int membership, params PluginType[] pluginTypes)
        {
            Membership = membership;
            PluginTypes = new List<PluginType>(pluginTypes);
        }

        public List<PluginType> PluginTypes { get; }

        public int Membership { get; }

        public string UserName { get; set; }

        public virtual object GetPluginObjectInstance => this;

        public event EventHandler<PluginEventArgs> PluginEvent;

        /// <summary>Raises <see cref="PluginEvent"/> and returns the program's answer.</summary>
        protected object RaisePluginEvent(PluginEventArgs args)
        {
            PluginEvent?.Invoke(this, args);
            return args.Result;
        }

        public abstract void Show();

        public virtual void SendSMS(string mobileNos, string message)
        {
        }

        public virtual void VFDRefresh(string firstLine, string secondLine)
        {
        }

        /// <summary>The open company's settings, handed over by <see cref="Initialize"/>.</summary>
        protected object CompanySettings { get; private set; }

        public virtual void Initialize(object companySettings)
        {
            CompanySettings = companySettings;
        }

        public virtual void CallPlUGINHandler(object param)
        {
        }

        public virtual void Dispose()
        {
        }
    }
}
