/*
 * Declares an empty internal class with no fields or methods.
 */
using Microsoft.VisualBasic;
using System.Security.Cryptography;

internal class HashMD5
{
}
