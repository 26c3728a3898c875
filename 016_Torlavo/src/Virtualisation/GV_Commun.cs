using System;
using System.Text;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The electrical inspection's records
    /// (Code-behind.cs) keep their texts in base 64 (UTF-8), so that any text, line breaks and
    /// separators included, stays one field once saved.
    /// </summary>
    public static class GV_Commun
    {
        public static string EncodeTo64(string toEncode)
        {
            return toEncode == null ? null : Convert.ToBase64String(Encoding.UTF8.GetBytes(toEncode));
        }
    }
}
