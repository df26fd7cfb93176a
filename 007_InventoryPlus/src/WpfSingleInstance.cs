/*
 * Ends a second copy of the program at startup by holding a named mutex derived from the
 * executable's module name. The static field keeps the mutex referenced for the life of the
 * process.
 */
using System;
using System.Threading;
using System.Windows;

namespace InventoryPlus
{
    static class WpfSingleInstance
    {
        static Mutex _mutex;
        internal static void Make()
        {
            try
            {
                string scope = Application.Current.GetType().Assembly.ManifestModule.ScopeName;
                bool mutexIsNew;
                _mutex = new Mutex(true, scope.Replace(".exe",""), out mutexIsNew);
                if (!mutexIsNew)
                {                    
                    Application.Current.Shutdown(); //attempt graceful shutdown
                    Environment.Exit(0); //force shutdown of any additional threads                    
                }
            }
            catch
            {
            }
        }
    }
}
