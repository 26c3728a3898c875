// Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook), which cannot be had here (no COM,
// no Office): only the members that 003's MsOutlook calls. A mail item that is sent is handed to
// System.Net.Mail, which writes it as a .eml file into the outbox folder named by the setting
// TORLAVO_BOITE_ENVOI (by default <temp>/Outlook/Boite_envoi). Display and PickFolder open no window.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Mail;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlDefaultFolders { olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10 }
    public enum OlAttachmentType { olByValue = 1 }
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2 }

    /// <summary>The application, found by CreateObject("Outlook.Application") through its ProgId.</summary>
    [ComVisible(true), ProgId("Outlook.Application")]
    public class Application
    {
        public NameSpace GetNamespace(string type) => new NameSpace();
        public object CreateItem(OlItemType type) => type == OlItemType.olMailItem ? new MailItem() : (object)new AppointmentItem();
    }

    public class NameSpace
    {
        public Folder GetDefaultFolder(OlDefaultFolders folder) => new Folder(folder);
        /// <summary>No one picks a folder here: as when the user cancels.</summary>
        public Folder PickFolder() => null;
    }

    public class MAPIFolder
    {
        public MAPIFolder(OlDefaultFolders kind) { Items = new Items(kind); }
        public Items Items { get; }
        public void Display() { }
    }

    public class Folder : MAPIFolder
    {
        public Folder(OlDefaultFolders kind) : base(kind) { }
    }

    public class Items : List<object>
    {
        private readonly OlDefaultFolders kind;
        public Items(OlDefaultFolders kind) { this.kind = kind; }
        /// <summary>A new item of the folder's kind: a mail in a mail folder, an appointment in the calendar.</summary>
        public object Add()
        {
            object item = kind == OlDefaultFolders.olFolderCalendar ? new AppointmentItem() : (object)new MailItem();
            base.Add(item);
            return item;
        }
    }

    public class AppointmentItem
    {
        public string Subject { get; set; }
        public string Body { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public int Duration { get; set; }
        public string MeetingResource { get; set; }
        public string Location { get; set; }
        public void Display(bool modal = false) { }
        public void Save() { }
    }

    public class MailItem
    {
        public string To { get; set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public Attachments Attachments { get; } = new Attachments();
        public void Display(bool modal = false) { }

        public void Send()
        {
            string outbox = Environment.GetEnvironmentVariable("TORLAVO_BOITE_ENVOI");
            if (string.IsNullOrEmpty(outbox)) outbox = Path.Combine(Path.GetTempPath(), "Outlook", "Boite_envoi");
            Directory.CreateDirectory(outbox);
            using (var message = new MailMessage())
            using (var client = new SmtpClient { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = outbox })
            {
                message.From = new MailAddress("outlook@localhost");
                foreach (string to in (To ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries))
                    message.To.Add(to.Trim());
                message.Subject = Subject ?? "";
                message.Body = Body ?? "";
                foreach (var file in Attachments)
                    message.Attachments.Add(new System.Net.Mail.Attachment(file.Key) { Name = file.Value });
                client.Send(message);
            }
        }
    }

    /// <summary>The files attached to a mail: path and name shown.</summary>
    public class Attachments : List<KeyValuePair<string, string>>
    {
        public object Add(object source, object type = null, object position = null, object displayName = null)
        {
            string path = (string)source;
            var attachment = new KeyValuePair<string, string>(path, displayName as string ?? Path.GetFileName(path));
            base.Add(attachment);
            return attachment;
        }
    }
}
