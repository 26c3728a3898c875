/// <summary>
/// Computes a 32-bit FNV-1a hash over the string's UTF-16 chars; for null the offset basis is
/// returned unchanged.
/// </summary>
sealed class StringHasher

{

    internal static uint ComputeStringHash(string s)

    {

        uint num = 2166136261u;

        if (s != null)

        {

            for (int i = 0; i < s.Length; i++)

            {

                num = (((uint)s[i]) ^ num) * 16777619u;

            }

        }

        return num;

    }

}



class Placeholder

{

}
