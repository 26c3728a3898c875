/*
 * Sends a timestamp request over a raw TCP connection. The request bytes get a five-byte header,
 * and the whole reply is read until the server closes the stream.
 */
using System;
using System.IO;
using System.Net.Sockets;

namespace RalsaLin.Cryptography.X509.Transports {
    internal sealed class TcpTimeStampClient : NetworkTimeStampClient {

        internal TcpTimeStampClient(string address) : base(address) {}

        public override byte[] GetTimeStampResponse(byte[] timeStampRequestBytes) {
            byte[] prolog = new byte[5];
            // The length field counts the request plus the one flag byte that follows it. For
            // example, a 60-byte request gives 61, so the header is 00 00 00 3D followed by
            // prolog[4], which stays 00.
            int prologLength = timeStampRequestBytes.Length + 1;
            prolog[0] = (byte)(prologLength >> 24);
            prolog[1] = (byte)((prologLength >> 16) & 0xFF);
            prolog[2] = (byte)((prologLength >> 8) & 0xFF);
            prolog[3] = (byte)(prologLength & 0xFF);
            byte[] timeStampRequestBytesForClient = new byte[prolog.Length + timeStampRequestBytes.Length];
            prolog.CopyTo(timeStampRequestBytesForClient, 0);
            timeStampRequestBytes.CopyTo(timeStampRequestBytesForClient, prolog.Length);
            using (var tcpClient = new TcpClient()) {
                var uriBuilder = new UriBuilder(Address);
                tcpClient.Connect(uriBuilder.Host, uriBuilder.Port);
                // If Connect returns without the client being connected, control falls through to
                // the exception below.
                if (tcpClient.Connected) {
                    using (var networkStream = tcpClient.GetStream()) {
                        networkStream.Write(timeStampRequestBytesForClient, 0, timeStampRequestBytesForClient.Length);
                        // Starting offset at 5 drops the first five bytes of the first chunk read,
                        // which is the reply's length-and-flag header. Later chunks are copied
                        // whole because offset is reset to 0.
                        int length, offset = 5;
                        byte[] buffer = new byte[1024];
                        using (MemoryStream memoryStream = new MemoryStream()) {
                            // The loop ends only when Read returns 0, so the reply is complete
                            // once the server closes its side.
                            while ((length = networkStream.Read(buffer, 0, buffer.Length)) > 0) {
                                memoryStream.Write(buffer, offset, length - offset);
                                offset = 0;
                            }
                            tcpClient.Close();
                            return memoryStream.ToArray();
                        }
                    }
                }
                throw new InvalidOperationException(string.Format("Unable to connect to TCP TimeStamp Authority '{0}'", Address));
            }
        }
    }
}
