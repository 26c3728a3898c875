namespace RalsaLin.Mime
{
    /// <summary>
    /// Unknown is last rather than 0, so an unset field reads as Attachment.
    /// </summary>
    internal enum ContentDispositionType
    {
        Attachment,
        Inline,
        Unknown
    }
}
