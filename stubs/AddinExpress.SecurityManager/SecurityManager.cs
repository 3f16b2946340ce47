// Stand-in for Add-in Express's Outlook security manager (AddinExpress.Outlook), an add-on of the
// Outlook host program, which cannot be had here. The Outlook stand-in shows no security warnings,
// so there is nothing to switch off: it only keeps what the program sets.
namespace AddinExpress.Outlook
{
    public class SecurityManager
    {
        Microsoft.Office.Interop.Outlook.Application application;

        public bool DisableOOMWarnings { get; set; }

        public void ConnectTo(Microsoft.Office.Interop.Outlook.Application outlook)
        {
            application = outlook;
        }
    }
}
