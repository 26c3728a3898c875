/*
 * The forms an address collection takes: a single address, a mailbox list or an address list.
 */
namespace RalsaLin.Mime.Serialization
{
    internal enum MailAddressCollectionFormat
    {
        Address,
        MailboxList,
        AddressList
    }
}
