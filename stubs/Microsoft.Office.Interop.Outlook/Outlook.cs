// Stand-in for the Outlook interop assembly (Microsoft.Office.Interop.Outlook). Outlook, the host
// program, is not rebuilt: Application makes an empty mail item that the caller fills and
// "displays"; nothing is sent. Only the members GarroVo calls are here. The ProgId lets
// CreateObject("Outlook.Application") find Application too.
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType
    {
        olMailItem = 0
    }

    [ComVisible(true)]
    [ProgId("Outlook.Application")]
    public class Application
    {
        public object CreateItem(OlItemType ItemType)
        {
            return new MailItem();
        }
    }

    public class MailItem
    {
        public string Subject { get; set; }

        public void Display(object Modal = null)
        {
        }
    }
}
