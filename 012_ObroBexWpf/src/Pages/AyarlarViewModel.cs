/*
 * Holds three bindable on/off settings whose changes notify a bound view.
 */
using DevExpress.Mvvm;

namespace ObroBex.Wpf.Pages
{
    public class AyarlarViewModel : ViewModelBase
    {
        /// <summary>
        /// The base class stores each value by property name; unset flags read false, and
        /// SetProperty notifies only when the value changes.
        /// </summary>
        public bool TERAZI_AKTIF { get => GetProperty(() => TERAZI_AKTIF); set => SetProperty(() => TERAZI_AKTIF, value); }
        public bool YAZARKASA_AKTIF { get => GetProperty(() => YAZARKASA_AKTIF); set => SetProperty(() => YAZARKASA_AKTIF, value); }
        public bool FIS_YAZICI_AKTIF { get => GetProperty(() => FIS_YAZICI_AKTIF); set => SetProperty(() => FIS_YAZICI_AKTIF, value); }
        public AyarlarViewModel()
        {

        }

    }
}
