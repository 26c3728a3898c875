/*
 * Holds one modification request as settable properties: a description, optional JPEG screenshot
 * bytes, contact and workstation details, and system information; each string property starts
 * empty rather than null.
 */
using System.Drawing.Imaging;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;

namespace Torlavo.Controles.DemandeModification.Models
{
    internal sealed class ModificationRequest
    {
        public string Description { get; set; } = "";
        /// <summary>
        /// Stays null when no screenshot is attached, unlike the string properties.
        /// </summary>
        public byte[] ScreenshotJpeg { get; set; }

        public string CompanyName { get; set; } = "";
        public string OperatorName { get; set; } = "";
        public string Email { get; set; } = "";
        public string Phone { get; set; } = "";
        public string PostalCode { get; set; } = "";
        public string City { get; set; } = "";
        public string WorkstationName { get; set; } = "";
        public string TicketType { get; set; } = "";

        public string OsVersion { get; set; } = "";
        public string RamInfo { get; set; } = "";
        public string CpuInfo { get; set; } = "";
        /// <summary>
        /// An int starting at 0, not a bool.
        /// </summary>
        public int IsAdmin { get; set; } = 0;
        public string SoftwareVersion { get; set; } = "";
    }
}
