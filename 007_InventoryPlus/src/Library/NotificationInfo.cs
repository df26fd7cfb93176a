/*
 * Holds the text and image for one popup notification: a caption, two description lines, a source
 * string and an icon, each a plain get/set property over a private field.
 */
using System.Windows.Media;

namespace InventoryPlus.Library
{
    public class NotificationInfo
    {
        string _caption;
        string _desc1;
        string _desc2;
        string _Source;
        ImageSource _icon;


        public string Caption
        {
            get { return _caption; }
            set { _caption = value; }
        }

        public string Description1
        {
            get { return _desc1; }
            set { _desc1 = value; }
        }

        public string Description2
        {
            get { return _desc2; }
            set { _desc2 = value; }
        }

        public string Source
        {
            get { return _Source; }
            set { _Source = value; }
        }

        /// <summary>
        /// Passed as the popup's image by ShowNotification, but CollectNotifications never sets it,
        /// so collected items carry null here.
        /// </summary>
        public ImageSource icon
        {
            get { return _icon; }
            set { _icon = value; }
        }




    }
}
