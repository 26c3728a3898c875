/*
 * Holds an e-mail address and its display name as two settable strings, with no checks on either.
 */
namespace RalsaLin.Mime
{
    internal class MailAddress
    {
        public string Address { get; set; }

        public string DisplayName { get; set; }

        public MailAddress(string address, string displayName)
        {
            Address = address;
            DisplayName = displayName;
        }
    }
}
