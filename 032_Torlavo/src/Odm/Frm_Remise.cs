namespace Torlavo.Odm
{
    internal partial class Frm_Remise
    {
        private readonly Securite _securite = new Securite();

        /// <summary>The licence security that checks the code typed in (declared nowhere in the suite).</summary>
        private Securite ObtenirSecurite()
        {
            return _securite;
        }

        /// <summary>
        /// Stand-in for the maker's licence security shell, which is not in the parts: it accepts no code
        /// (ValiderCode answers non-zero, a refusal) and its hidden strings decode to nothing.
        /// </summary>
        internal sealed class Securite
        {
            internal readonly ShellSecu _ShellSecu1 = new ShellSecu();
        }

        internal sealed class ShellSecu
        {
            internal int ValiderCode(string code) { return 1; }
            internal string LireChaine(int n) { return ""; }
        }
    }
}
