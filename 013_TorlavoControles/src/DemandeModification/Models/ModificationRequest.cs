/*
 * Holds one modification request: the user's description and screenshot, contact and company
 * details, and workstation facts, which ZendeskService reads to build a ticket's text, subject,
 * type and requester.
 */
namespace Torlavo.Controles.DemandeModification.Models
{
    internal sealed class ModificationRequest
    {
        public string Description { get; set; }
        /// <summary>
        /// Raw JPEG bytes, not part of the ticket text.
        /// </summary>
        public byte[] ScreenshotJpeg { get; set; }

        public string CompanyName { get; set; }
        public string OperatorName { get; set; }
        public string Email { get; set; }
        public string Phone { get; set; }
        public string PostalCode { get; set; }
        public string City { get; set; }

        public string WorkstationName { get; set; }
        public string TicketType { get; set; }
        public string OsVersion { get; set; }
        public string RamInfo { get; set; }
        public string CpuInfo { get; set; }
        /// <summary>
        /// Written into the ticket text as a plain integer after "Admin :".
        /// </summary>
        public int IsAdmin { get; set; }
        public string SoftwareVersion { get; set; }

        public ModificationRequest()
        {
        }
    }
}
