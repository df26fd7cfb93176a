/*
 * Opens a renewal web page in a hosted browser for the caller's registration ID, then inspects
 * each loaded page for a successful renewal. When the first script element's text is "renewal
 * success" and a resultData element holds JSON, IsRenewed becomes true. If the new expiry is more
 * than a day ahead, a notification is also broadcast through the messenger. Pressing Escape closes
 * the dialog.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using Newtonsoft.Json;
using System;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Input;
using System.Windows.Navigation;
using DevExpress.Mvvm;
using DialogResult=System.Windows.Forms.DialogResult;

namespace InventoryPlus.Views.Others;

public partial class RenewalSubscription : ThemedWindow
{
    /// <summary>
    /// Read only when the window loads, so the caller must set RegistrationId before showing the
    /// window.
    /// </summary>
    private string _registrationId;

    public string RegistrationId
    {
        get => _registrationId;
        set => _registrationId = value;
    }

    /// <summary>
    /// Set only by the navigation handler after the result JSON parses; callers read it once the
    /// dialog closes.
    /// </summary>
    private bool _isRenewed;

    public bool IsRenewed
    {
        get => _isRenewed;
        set => _isRenewed = value;
    }

    public RenewalSubscription()
    {
        InitializeComponent();
        Loaded +=RenewalSubscription_Loaded;
    }

    private void RenewalSubscription_Loaded(object sender, RoutedEventArgs e)
    {
        // Falls back to a built-in URL when the RenewalUrl app setting is absent; RegistrationId
        // is inserted as-is, without URL escaping.
        var url=$"{System.Configuration.ConfigurationManager.AppSettings["RenewalUrl"] ?? "http://127.0.0.1/renewal/index.php"}?u=YOUR_USERNAME&p=YOUR_PASSWORD&registration_id={RegistrationId}";
        HtmlHost.Navigate(url);
        // Subscribed after Navigate and never removed, so every later navigation in the page runs
        // the success check again.
        HtmlHost.Navigated += wbHtmlHost_OnNavigated;
    }

    private void wbHtmlHost_OnNavigated(object sender, NavigationEventArgs e)
    {
        try
        {
            // Reaches the browser's non-public ActiveX object through reflection so Silent can be
            // set, which suppresses script error dialogs.
            dynamic activeX = HtmlHost.GetType().InvokeMember("ActiveXInstance",
                BindingFlags.GetProperty |
                BindingFlags.Instance | BindingFlags.NonPublic,
                null, HtmlHost, new object[] { });
            activeX.Silent = true;
            var doc = (System.Windows.Forms.HtmlDocument)HtmlHost.Document;

            var scriptCoolection = doc.GetElementsByTagName("script");
            if(scriptCoolection != null && scriptCoolection.Count>0 && scriptCoolection[0].GetAttribute("text") == "renewal success")
            {
                var dataElement = doc.GetElementById("resultData");
                if(dataElement != null && !string.IsNullOrEmpty(dataElement.InnerText))
                {
                    var value = JsonConvert.DeserializeObject<JsonModel>(dataElement.InnerText);
                    if(value != null)
                    {
                        // Set before the date is parsed, so a malformed expired_date still leaves
                        // IsRenewed true; the parse exception then falls to the catch below.
                        IsRenewed = true;
                        DateTime tempDate = DateTime.ParseExact(value.expired_date, "yyyy-MM-dd", null);
                        // If today is day D, an expiry of D+1 sends no message, while D+2 or later
                        // does.
                        if (tempDate > DateTime.Now.Date.AddDays(1))
                        {
                            var newMessage = new Message(MessageFormat.Text)
                            {
                                Content =
                                    $"{Properties.Resources.TheSubscriptionIsExtended}：{Utility.FormatDate(value.expired_date)}",
                                Title = $"{Properties.Resources.Message}",
                            };
                            Messenger.Default.Send(new NotificationMessage((string)Utility.NEW_MESSAGE, newMessage));
                        }
                    }
                }
            }
        }
        catch(Exception)
        {
            // ignored
        }
     
    }

    public string GetEncodedString(string stringEncode)
    {
        // Base64 of the UTF-8 bytes, e.g. "abc" gives "YWJj".
        return Convert.ToBase64String(Encoding.UTF8.GetBytes(stringEncode));
    }

    private void wbHtmlHost_OnLoaded(object sender, NavigationEventArgs e)
    {
        try
        {
            dynamic document = HtmlHost.Document;
            // Returning false from oncontextmenu stops the page's right-click menu.
            document.oncontextmenu += new Func<bool>(() => false);
        }
        catch (Exception)
        {
            // ignored
        }
    }
    private void RenewalSubscription_OnKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key == Key.Escape)
        {
            // Setting DialogResult closes the window when it was shown with ShowDialog.
            DialogResult = true;
        }
    }
}
