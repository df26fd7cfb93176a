using System;

namespace InventoryPlusPlugIn
{
    /// <summary>
    /// Subclasses EventArgs so it fits the standard EventHandler&lt;T&gt; event pattern; all three
    /// values start as null or default.
    /// </summary>
    public class PluginEventArgs : EventArgs
    {
        private PluginType pluginTypeValue;
        private object paramValue;
        private object resultValue;

        public PluginType pluginType { get => pluginTypeValue; set => pluginTypeValue = value; }
        public object param { get => paramValue; set => paramValue = value; }
        /// <summary>
        /// Result is writable so a handler can pass a value back to the code that raised the event.
        /// </summary>
        public object Result { get => resultValue; set => resultValue = value; }
        /// <summary>The window of the plug-in that raised the event.</summary>
        public object SenderWindow { get; set; }
        /// <summary>Lets the plug-in cancel the work it asked for.</summary>
        public System.Threading.CancellationToken CancellationToken { get; set; }
    }
}
