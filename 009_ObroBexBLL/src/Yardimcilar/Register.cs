using Microsoft.Win32;

namespace ObroBex
{
    /// <summary>Stores registration keys under HKEY_CURRENT_USER\Software\ObroBex, one value per Windows account.</summary>
    public class Register
    {
        internal const string AnahtarYolu = @"Software\ObroBex";

        public void Write(string name, string value)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(AnahtarYolu))
            {
                key.SetValue(name, value);
            }
        }
    }
}
