/*
 * Result of an authentication call: Success starts true, and Token and Message start null.
 */
namespace Torlavo.Fonction_Communes.CS.Reformulation
{
    public class AuthModel
    {
        public bool Success { get; set; } = true;
        public string Token { get; set; } = null;
        public string Message { get; set; } = null;
    }
}
