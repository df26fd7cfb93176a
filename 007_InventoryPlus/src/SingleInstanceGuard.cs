/*
 * Stops a second copy of the application by taking a named mutex built from the assembly's GetGuid
 * value. If that name is already held, the app shuts down and the process exits.
 */
using System.Reflection;
using System.Threading;

internal static class SingleInstanceGuard
{
    static Mutex instanceMutex;
    internal static void EnsureSingleInstance()
    {
        try
        {
            var assm = Assembly.GetExecutingAssembly();
            if (assm == null)
                assm = Assembly.GetEntryAssembly();

            var appId = assm.GetGuid();
            bool createdNew;
            instanceMutex = new Mutex(true, appId + /*NON-NLS*/"", out createdNew);
            if (createdNew == false)
            {
                System.Windows.Application.Current.Shutdown();
                System.Environment.Exit(0);
            }
        }
        catch { }
    }
}
