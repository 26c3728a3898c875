/*
 * Identifies MIME header fields, with Custom at 0 and Extension at 1.
 */
using System;

namespace RalsaLin.Mime
{
    internal enum HeaderId
    {
        Custom,
        Extension,
        /// <summary>
        /// From 10 the values rise by one, so Date is 11 and ContentId is 37; values 2 to 9 are
        /// left unused.
        /// </summary>
        Version = 10,
        Date,
        From,
        Sender,
        To,
        Cc,
        Bcc,
        MessageId,
        ResentDate,
        ResentFrom,
        ResentSender,
        ResentTo,
        ResentCc,
        ResentBcc,
        ResentMessageId,
        ReplyTo,
        InReplyTo,
        References,
        Subject,
        Comments,
        Keywords,
        ReturnPath,
        Received,
        ContentType,
        ContentDisposition,
        ContentTransferEncoding,
        ContentDescription,
        ContentId
    }
}
