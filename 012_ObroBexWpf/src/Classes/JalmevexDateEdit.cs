/*
 * Extends the DevExpress date editor. A Loaded handler turns a "G" mask into a date-time mask, and
 * the IsSonGun setter fills EditValue with a date from the current month.
 */
using DevExpress.Xpf.Editors;
using System;
using System.Windows;

namespace ObroBex.Wpf.Classes
{
    public class JalmevexDateEdit : DateEdit
    {
        bool? issongun;

        public JalmevexDateEdit()
        {
            Loaded += JalmevexDateEdit_Loaded;
        }

        private void JalmevexDateEdit_Loaded(object sender, RoutedEventArgs e)
        {
            if (Mask == "G")
            {
                MaskType = MaskType.DateTime;
            }
        }

        private DateTime AyinIlkGunu()
        {
            return new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1);
        }

        private DateTime AyinSonGunu()
        {
            // Adding one month to the first day gives the first of the next month, and going back
            // one day gives the last day, so February in a leap year yields the 29th.
            DateTime ayinIlkGunu = AyinIlkGunu();
            ayinIlkGunu = ayinIlkGunu.AddMonths(1);
            return ayinIlkGunu.AddDays(-1);
        }

        public bool? IsSonGun
        {
            get
            {
                return issongun;
            }
            set
            {
                issongun = value;
                // True picks the month's last day, false its first day, and null the current
                // moment; every assignment rewrites EditValue, even when the value has not
                // changed.
                if (issongun == true)
                {
                    EditValue = AyinSonGunu();
                }
                else if (issongun == false)
                {
                    EditValue = AyinIlkGunu();
                }
                else
                {
                    EditValue = DateTime.Now;
                }
            }
        }
    }
}
