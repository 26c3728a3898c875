/*
 * Exposes raw bytes together with a content type string for them.
 */
using System;

namespace RalsaLin.DrawingML
{
    interface IContent
    {
        String ContentType { get; }
        byte[] Data { get; }
    }
}
