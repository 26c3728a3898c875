// Stand-in for the MAPI ActiveX controls (MSMAPI32.OCX as AxMSMAPI.AxMAPISession / AxMAPIMessages), which
// cannot be had here: only the members that 003's MsOutlook calls. The session signs on to no profile; the
// message control composes with Action = 1, resolves the recipient with 13 and, with 3, hands the message
// to System.Net.Mail, which writes it as a .eml file into the outbox folder named by the setting
// TORLAVO_BOITE_ENVOI (by default <temp>/Outlook/Boite_envoi).
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.IO;
using System.Net.Mail;
using System.Windows.Forms;

namespace AxMSMAPI
{
    public class AxMAPISession : Control, ISupportInitialize
    {
        public bool DownLoadMail { get; set; }
        public bool NewSession { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public int SessionID { get; private set; }
        public void SignOn() { SessionID = Environment.TickCount & 0x7fffffff | 1; }
        public void SignOff() { SessionID = 0; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class AxMAPIMessages : Control, ISupportInitialize
    {
        private readonly List<string[]> attachments = new List<string[]>();
        public int SessionID { get; set; }
        public int MsgIndex { get; set; }
        public int MsgCount { get; private set; }
        public string RecipAddress { get; set; }
        public string MsgSubject { get; set; }
        public string MsgNoteText { get; set; }
        public int AttachmentIndex { get; set; }
        public int AttachmentCount
        {
            get => attachments.Count;
            set { while (attachments.Count < value) attachments.Add(new string[2]); attachments.RemoveRange(value, attachments.Count - value); }
        }
        public string AttachmentName { get => attachments[AttachmentIndex][0]; set => attachments[AttachmentIndex][0] = value; }
        public string AttachmentPathName { get => attachments[AttachmentIndex][1]; set => attachments[AttachmentIndex][1] = value; }

        /// <summary>1 composes a new message, 13 resolves the recipient, 3 sends.</summary>
        public int Action
        {
            get => 0;
            set
            {
                if (SessionID == 0) throw new InvalidOperationException("MAPI: no session signed on");
                if (value == 1) { RecipAddress = MsgSubject = MsgNoteText = ""; attachments.Clear(); }
                else if (value == 13) new MailAddress(RecipAddress);
                else if (value == 3) { Envoyer(); MsgCount++; }
            }
        }

        private void Envoyer()
        {
            string outbox = Environment.GetEnvironmentVariable("TORLAVO_BOITE_ENVOI");
            if (string.IsNullOrEmpty(outbox)) outbox = Path.Combine(Path.GetTempPath(), "Outlook", "Boite_envoi");
            Directory.CreateDirectory(outbox);
            using (var message = new MailMessage("mapi@localhost", RecipAddress, MsgSubject ?? "", MsgNoteText ?? ""))
            using (var client = new SmtpClient { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = outbox })
            {
                foreach (var a in attachments)
                    message.Attachments.Add(new System.Net.Mail.Attachment(a[1]) { Name = a[0] });
                client.Send(message);
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
