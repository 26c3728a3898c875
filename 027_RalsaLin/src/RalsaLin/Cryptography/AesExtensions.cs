/*
 * Runs AES encryption and decryption over a byte range into a buffer the caller supplies. Whole
 * 16-byte blocks go through TransformBlock, and the remainder goes through TransformFinalBlock,
 * where padding is added or removed. Initialize configures the algorithm first. Each Encrypt or
 * Decrypt call creates and disposes its own transform, so no transform state carries between
 * calls. The out-parameter overloads wrap the int-returning ones and report where the result sits
 * in the buffer.
 */
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal static class AesExtensions
{
    /// <summary>
    /// For Aes, setting Key also sets KeySize from the array length, so a 16-, 24- or 32-byte key
    /// selects AES-128, -192 or -256.
    /// </summary>
    public static void Initialize(this SymmetricAlgorithm algorithm, CipherMode mode, PaddingMode padding, byte[] key,
        byte[] iv)
    {
        algorithm.Mode = mode;
        algorithm.Padding = padding;
        algorithm.Key = key;
        algorithm.IV = iv;
    }

    public static byte[] Decrypt(this Aes aes, byte[] bytes, int index, int count, byte[] buffer, out int outIndex,
        out int outCount)
    {
        outIndex = 0;
        outCount = aes.Decrypt(bytes, index, count, buffer);
        return buffer;
    }

    public static int Decrypt(this Aes aes, byte[] bytes, int index, int count, byte[] buffer)
    {
        using var decryptor = aes.CreateDecryptor();
        int bufferIndex = 0;

        if (decryptor.CanTransformMultipleBlocks)
        {
            if (count > 0)
            {
                // The decryptor may hold back the last block until TransformFinalBlock, which then
                // returns it with the padding removed.
                bufferIndex = decryptor.TransformBlock(bytes, index, count, buffer, bufferIndex);
                count = 0;
            }
        }
        else
        {
            while (count > 0)
            {
                bufferIndex += decryptor.TransformBlock(bytes, index, 16, buffer, bufferIndex);
                index += 16;
                count -= 16;
            }
        }

        var computed = decryptor.TransformFinalBlock(bytes, index, count);
        bufferIndex += Block.Copy(computed, 0, buffer, bufferIndex, computed.Length);
        return bufferIndex;
    }

    public static byte[] Encrypt(this Aes aes, byte[] bytes, int index, int count, byte[] buffer, out int outIndex,
        out int outCount)
    {
        outIndex = 0;
        // Ciphertext is written from offset 16, and the returned count includes those 16 leading
        // bytes, which this method leaves as they were. For example, 20 plaintext bytes with PKCS7
        // padding give 32 ciphertext bytes and an outCount of 48.
        outCount = aes.Encrypt(bytes, index, count, buffer, 16);
        return buffer;
    }

    public static int Encrypt(this Aes aes, byte[] bytes, int index, int count, byte[] buffer, int bufferIndex = 0)
    {
        using var encryptor = aes.CreateEncryptor();
        if (encryptor.CanTransformMultipleBlocks)
        {
            // Rounds down to whole blocks: a count of 37 gives complete 32, leaving 5 bytes for
            // TransformFinalBlock to pad.
            int complete = count / 16 * 16;
            if (complete > 0)
            {
                bufferIndex += encryptor.TransformBlock(bytes, index, complete, buffer, bufferIndex);
                index += complete;
                count -= complete;
            }
        }
        else
        {
            while (count >= 16)
            {
                bufferIndex += encryptor.TransformBlock(bytes, index, 16, buffer, bufferIndex);
                index += 16;
                count -= 16;
            }
        }

        var computed = encryptor.TransformFinalBlock(bytes, index, count);
        bufferIndex += Block.Copy(computed, 0, buffer, bufferIndex, computed.Length);
        return bufferIndex;
    }
}
