// Stand-in for the Outlook interop assembly (Microsoft.Office.Interop.Outlook). Outlook, the host
// program, is not rebuilt: Application makes a mail item that the caller fills (subject, HTML body,
// attachments, their content ids); Display() writes it, as Outlook would show it for sending, as a
// MIME message (.eml, built with System.Net.Mail) into Application.DraftsFolder, where a test or a
// user can read it. Only the members GarroVo calls are here. The ProgId lets
// CreateObject("Outlook.Application") find Application too.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Mail;
using System.Net.Mime;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType
    {
        olMailItem = 0
    }

    public enum OlAttachmentType
    {
        olByValue = 1
    }

    [ComVisible(true)]
    [ProgId("Outlook.Application")]
    public class Application
    {
        /// <summary>Where Display() puts the mail items: the temp folder's Outlook\Drafts.</summary>
        public static string DraftsFolder => Path.Combine(Path.GetTempPath(), "Outlook", "Drafts");

        public object CreateItem(OlItemType ItemType)
        {
            return new MailItem();
        }
    }

    /// <summary>The MAPI property that holds an attachment's content id is the only one kept.</summary>
    public class PropertyAccessor
    {
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public void SetProperty(string SchemaName, object Value)
        {
            Values[SchemaName] = Value;
        }

        public object GetProperty(string SchemaName)
        {
            return Values.TryGetValue(SchemaName, out object oValue) ? oValue : null;
        }
    }

    public class Attachment
    {
        internal const string CONTENT_ID = "http://schemas.microsoft.com/mapi/proptag/0x3712001F";

        internal Attachment(string sFile, string sDisplayName)
        {
            FileName = Path.GetFileName(sFile);
            DisplayName = sDisplayName ?? FileName;
            Data = File.ReadAllBytes(sFile);
        }

        public string FileName { get; }
        public string DisplayName { get; set; }
        internal byte[] Data { get; }
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();
    }

    public class Attachments : List<Attachment>
    {
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            var oAttachment = new Attachment((string)Source, DisplayName as string);
            base.Add(oAttachment);
            return oAttachment;
        }
    }

    public class MailItem
    {
        public string Subject { get; set; }
        public string To { get; set; }
        public string HTMLBody { get; set; }
        public Attachments Attachments { get; } = new Attachments();

        /// <summary>The file Display() wrote, empty before.</summary>
        public string SavedPath { get; private set; } = string.Empty;

        public void Display(object Modal = null)
        {
            Directory.CreateDirectory(Application.DraftsFolder);
            string sDrop = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(sDrop);
            try
            {
                using (var oMessage = new MailMessage())
                using (var oClient = new SmtpClient("localhost") { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = sDrop })
                {
                    oMessage.From = new MailAddress("outlook@localhost");
                    if (!string.IsNullOrEmpty(To)) oMessage.To.Add(To);
                    oMessage.Subject = Subject ?? string.Empty;
                    var oView = AlternateView.CreateAlternateViewFromString(HTMLBody ?? string.Empty, null, MediaTypeNames.Text.Html);
                    foreach (Attachment oAttachment in Attachments)
                    {
                        var oStream = new MemoryStream(oAttachment.Data);
                        if (oAttachment.PropertyAccessor.GetProperty(Attachment.CONTENT_ID) is string sCid && sCid.Length > 0)
                            oView.LinkedResources.Add(new LinkedResource(oStream) { ContentId = sCid, ContentType = new ContentType("application/octet-stream") { Name = oAttachment.DisplayName } });
                        else
                            oMessage.Attachments.Add(new System.Net.Mail.Attachment(oStream, oAttachment.DisplayName));
                    }
                    oMessage.AlternateViews.Add(oView);
                    oClient.Send(oMessage);
                }
                SavedPath = Path.Combine(Application.DraftsFolder, Guid.NewGuid().ToString("N") + ".eml");
                File.Move(Directory.GetFiles(sDrop)[0], SavedPath);
            }
            finally
            {
                Directory.Delete(sDrop, true);
            }
        }
    }
}
