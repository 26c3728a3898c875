// Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook), which cannot be had here (no COM,
// no Office): only the members that 003's MsOutlook calls. A mail item that is sent is handed to
// System.Net.Mail, which writes it as a .eml file into the outbox folder named by the setting
// TORLAVO_BOITE_ENVOI (by default <temp>/Outlook/Boite_envoi). The contacts folder is a folder of vCard
// files (.vcf), named by the setting TORLAVO_CONTACTS_OUTLOOK (by default <temp>/Outlook/Contacts): its
// items are read from there, and a contact item is written there when saved. Display and PickFolder open
// no window.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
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
        public Items(OlDefaultFolders kind)
        {
            this.kind = kind;
            if (kind == OlDefaultFolders.olFolderContacts && Directory.Exists(ContactItem.Dossier))
                AddRange(Directory.GetFiles(ContactItem.Dossier, "*.vcf").OrderBy(f => f).Select(ContactItem.Lire));
        }
        /// <summary>A new item of the folder's kind: a mail in a mail folder, an appointment in the calendar, a contact in the contacts.</summary>
        public object Add()
        {
            object item = kind == OlDefaultFolders.olFolderCalendar ? new AppointmentItem()
                : kind == OlDefaultFolders.olFolderContacts ? new ContactItem() : (object)new MailItem();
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

    /// <summary>A contact, kept as a vCard 3.0 file of the contacts folder.</summary>
    public class ContactItem
    {
        public static string Dossier
        {
            get
            {
                string dossier = Environment.GetEnvironmentVariable("TORLAVO_CONTACTS_OUTLOOK");
                return string.IsNullOrEmpty(dossier) ? Path.Combine(Path.GetTempPath(), "Outlook", "Contacts") : dossier;
            }
        }

        private string fichier;
        public string CompanyName { get; set; } = "";
        public string FullName { get; set; } = "";
        public string BusinessAddress { get; set; } = "";
        public string BusinessAddressPostalCode { get; set; } = "";
        public string BusinessAddressCity { get; set; } = "";
        public string BusinessTelephoneNumber { get; set; } = "";
        public string MobileTelephoneNumber { get; set; } = "";
        public string Email1Address { get; set; } = "";
        public string BusinessFaxNumber { get; set; } = "";
        public string BusinessHomePage { get; set; } = "";

        public void Save()
        {
            Directory.CreateDirectory(Dossier);
            fichier = fichier ?? Path.Combine(Dossier, Guid.NewGuid().ToString("N") + ".vcf");
            File.WriteAllLines(fichier, new[] {
                "BEGIN:VCARD", "VERSION:3.0", "FN:" + Ec(FullName), "ORG:" + Ec(CompanyName),
                "ADR;TYPE=WORK:;;" + Ec(BusinessAddress) + ";" + Ec(BusinessAddressCity) + ";;" + Ec(BusinessAddressPostalCode) + ";",
                "TEL;TYPE=WORK,VOICE:" + Ec(BusinessTelephoneNumber), "TEL;TYPE=CELL:" + Ec(MobileTelephoneNumber),
                "TEL;TYPE=WORK,FAX:" + Ec(BusinessFaxNumber), "EMAIL;TYPE=INTERNET:" + Ec(Email1Address),
                "URL:" + Ec(BusinessHomePage), "END:VCARD" });
        }

        internal static ContactItem Lire(string chemin)
        {
            var contact = new ContactItem { fichier = chemin };
            // Folded lines (starting with a space or a tab) continue the line before.
            string texte = File.ReadAllText(chemin).Replace("\r\n ", "").Replace("\r\n\t", "").Replace("\n ", "").Replace("\n\t", "");
            foreach (string ligne in texte.Split('\n').Select(l => l.TrimEnd('\r')))
            {
                int deux_points = ligne.IndexOf(':');
                if (deux_points < 0) continue;
                string[] nom = ligne.Substring(0, deux_points).ToUpperInvariant().Split(';');
                string valeur = ligne.Substring(deux_points + 1);
                switch (nom[0])
                {
                    case "FN": contact.FullName = De(valeur); break;
                    case "ORG": contact.CompanyName = De(Champs(valeur)[0]); break;
                    case "EMAIL": contact.Email1Address = De(valeur); break;
                    case "URL": contact.BusinessHomePage = De(valeur); break;
                    case "ADR":
                        string[] adr = Champs(valeur).Concat(Enumerable.Repeat("", 7)).ToArray();
                        contact.BusinessAddress = De(adr[2]); contact.BusinessAddressCity = De(adr[3]); contact.BusinessAddressPostalCode = De(adr[5]);
                        break;
                    case "TEL":
                        string types = string.Join(";", nom.Skip(1));
                        if (types.Contains("FAX")) contact.BusinessFaxNumber = De(valeur);
                        else if (types.Contains("CELL")) contact.MobileTelephoneNumber = De(valeur);
                        else contact.BusinessTelephoneNumber = De(valeur);
                        break;
                }
            }
            return contact;
        }

        // vCard text: backslash, comma, semicolon and line breaks are escaped by a backslash.
        private static string Ec(string v) => (v ?? "").Replace("\\", "\\\\").Replace(",", "\\,").Replace(";", "\\;").Replace("\r\n", "\\n").Replace("\n", "\\n");
        private static string De(string v) => System.Text.RegularExpressions.Regex.Replace(v, @"\\(.)", m => m.Groups[1].Value == "n" || m.Groups[1].Value == "N" ? "\n" : m.Groups[1].Value);
        // The fields of a structured value, split on the semicolons that are not escaped.
        private static string[] Champs(string v) => System.Text.RegularExpressions.Regex.Split(v, @"(?<!\\);");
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
