/// <summary>
/// Hashes a string with 32-bit FNV-1a, XORing each UTF-16 char into the running value and then
/// multiplying by the prime, wrapping modulo 2^32.
/// </summary>
internal sealed class Fnv1aHasher
{
    internal static uint ComputeStringHash(string s)
    {
        int i;
        uint num;
        // A null string skips the loop and returns this basis unchanged, the same value as an
        // empty string.
        num = 2166136261U;
        if (s != null)
        {
            int num1 = s.Length;
            i = 0;
            while (i < num1)
            {
                num = (s[i] ^ num) * 16777619U;
                i = i + 1;
            }
            // FNV hash function
        }

        return num;
    }
}
