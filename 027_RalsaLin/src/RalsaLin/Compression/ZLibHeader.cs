/*
 * Packs and unpacks the zlib stream header. CMF holds the compression method in its low 4 bits and
 * the window-size exponent in the high 4. FLG holds 5 check bits, a preset-dictionary flag and 2
 * level bits. When that flag is set, a 4-byte big-endian dictionary id follows. TryRead and Write
 * move these bytes to and from a stream, and IsValid applies the header checks.
 */
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Compression
{
 internal struct ZLibHeader
 {
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  private byte cmf ;
 
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  private byte flg;

  public byte CMF
  {
   get { return cmf; }
  }

  public byte FLG
  {
   get { return flg; }
  }

  public uint DICTID { get; set; }

  private ZLibHeader(byte cmf, byte flg)
  {
   this.cmf = cmf;
   this.flg = flg;
   DICTID = 0;
  }

  public ZLibHeader(int compressionMethod = 8, int compressionInfo = 7, bool presetDictionary = false, int compressionLevel = 2, uint dictid = 0)
  {
   // Both bytes start at zero, so each field setter only sets its own bits. CheckBits must be set
   // last, because its formula expects the check bits to still be zero.
   cmf = flg = 0;
   DICTID = dictid;
   
   CompressionMethod = compressionMethod;
   CompressionInfo = compressionInfo;
   PresetDictionary = presetDictionary;
   CompressionLevel = compressionLevel;
   // Makes CMF*256+FLG a multiple of 31. With the defaults, CMF=120 and FLG=128 give 30848 % 31 =
   // 3, so the check is 28 and FLG becomes 156. If the remainder is already 0, the formula stores
   // 31, which still leaves the sum a multiple of 31.
   CheckBits = 31 - ((cmf * 256 + flg) % 31);
  }

  public int CompressionMethod
  {
   get { return cmf & 15; }
   private set { cmf = (byte) ((cmf & 240) | (value & 15)); }
  }

  public int CompressionInfo
  {
   get { return (cmf & 240) >> 4; }
   private set { cmf = (byte) ((value << 4) & 240 | cmf & 15); }
  }

  public int WindowSize
  {
   // For example, an info value of 7 gives a window of 1 << 15 = 32768 bytes.
   get { return 1 << ((CompressionInfo) + 8); }
  }

  public int CheckBits
  {
   get { return flg & 31; }
   private set { flg = (byte) ((flg & 224) | (value & 31)); }
  }

  public bool PresetDictionary
  {
   get { return (flg & 32) != 0; }
   private set { flg = (byte) ((flg & 223) | (value ? 32 : 0)); }
  }

  public int CompressionLevel
  {
   get { return (flg & 192) >> 6; }
   private set { flg = (byte) ((value << 6) & 192 | flg & 63); }
  }

  public bool IsValid
  {
   get
   {
    if (CompressionMethod != 8) { return false; }
    if (CompressionInfo > 7) { return false; }
    // Checks the rule that CMF*256+FLG must be a multiple of 31, in addition to requiring method 8
    // and a window exponent of at most 7.
    if (((cmf * 256 + flg) % 31) != 0) { return false; }
    return true;
   }
  }

  /// <summary>
  /// Lee asumiendo que el ZLibHeader está sobre el stream.
  /// </summary>
  public static bool TryRead(Stream stream, byte[] buffer, out ZLibHeader value, out int bytesRead)
  {
   // bytesRead counts every byte consumed, even when the read fails partway, so a caller can put
   // those bytes back. Up to 6 bytes can be read: 2 header bytes and 4 dictionary-id bytes.
   bytesRead = 0;
   byte cmf, flg;
   if (TryReadByte(stream, buffer, ref bytesRead, out cmf) && TryReadByte(stream, buffer, ref bytesRead, out flg))
   {
    value = new ZLibHeader(cmf, flg);
    if (value.PresetDictionary)
    {
     byte n3, n2, n1, n0;
     if (TryReadByte(stream, buffer, ref bytesRead, out n3) && TryReadByte(stream, buffer, ref bytesRead, out n2) && TryReadByte(stream, buffer, ref bytesRead, out n1) && TryReadByte(stream, buffer, ref bytesRead, out n0))
     {
      // The dictionary id is stored most significant byte first.
      value.DICTID = ((uint) n3 << 24) | ((uint) n2 << 16) | ((uint) n1 << 8) | n0;
     }
     else { return false; }
    }
    return true;
   }

   value = default(ZLibHeader);
   return false;
  }

  private static bool TryReadByte(Stream stream, byte[] buffer, ref int bytesRead, out byte value)
  {
   int temp = stream.ReadByte();
   if (temp < 0) { value = 0; return false; }

   value = (byte) temp;
   // The buffer is optional. When present, it receives the raw bytes in the order they were read.
   if (buffer != null) { buffer[bytesRead] = value; }
   bytesRead++;
   return true;
  }

  /// <summary>
  /// Writes the two header bytes as stored, then the dictionary id most significant byte first,
  /// only when the preset-dictionary flag is set.
  /// </summary>
  public void Write(Stream stream)
  {
   stream.WriteByte(cmf);
   stream.WriteByte(flg);
   if (PresetDictionary)
   {
    stream.WriteByte((byte) (DICTID >> 24));
    stream.WriteByte((byte) (DICTID >> 16));
    stream.WriteByte((byte) (DICTID >> 8));
    stream.WriteByte((byte) DICTID);
   }
  }
 }
}
