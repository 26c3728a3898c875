/*
 * Reads message data as an array segment; the remaining length is passed by ref, so the method may
 * update it.
 */
using System;

namespace RalsaLin.Mime.Serialization
{
    internal interface IConnection
    {
        ArraySegment<Byte> ReadMessageData(ref Int32 remainingLength);
    }
}
