using System;
using System.Collections.Generic;

namespace InventoryPlusPlugIn
{
    /// <summary>
    /// A plug-in the program loads from its plug-in folder (MEF export). The program finds plug-ins by their kinds,
    /// checks their membership against its licence, shows their window, and calls the services they offer.
    /// </summary>
    public partial interface IVisualPlugin : IDisposable
    {
        /// <summary>The kinds this plug-in offers.</summary>
        List<PluginType> PluginTypes { get; }

        /// <summary>The membership type (a value of the program's MembershipType) a licence needs to use this plug-in.</summary>
        int Membership { get; }

        /// <summary>The user the plug-in works for; the program clears it when the plug-in is taken into use.</summary>
        string UserName { get; set; }

        /// <summary>The object the program calls by name (late bound) for the plug-in's services.</summary>
        object GetPluginObjectInstance { get; }

        /// <summary>Raised when the plug-in asks the program for something; the program answers in <see cref="PluginEventArgs.Result"/>.</summary>
        event EventHandler<PluginEventArgs> PluginEvent;

        /// <summary>Shows the plug-in's window.</summary>
        void Show();

        /// <summary>Sends a text message to the given numbers (comma separated).</summary>
        void SendSMS(string mobileNos, string message);

        /// <summary>Shows two lines on the customer display.</summary>
        void VFDRefresh(string firstLine, string secondLine);

        /// <summary>Hands the open company's settings to the plug-in when the program has loaded it.</summary>
        void Initialize(object companySettings);

        /// <summary>Hands a document (for example a closed sales bill) to the plug-in.</summary>
        void CallPlUGINHandler(object param);
    }
}
