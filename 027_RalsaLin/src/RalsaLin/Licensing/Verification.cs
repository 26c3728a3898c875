/*
 * Holds two fixed factors; FactorB equals the 59 that SetProLicense uses.
 */
namespace RalsaLin.Licensing
{
    class Verification
    {
        internal const int FactorA = 47;
        internal const int FactorB = 59;
    }
}
