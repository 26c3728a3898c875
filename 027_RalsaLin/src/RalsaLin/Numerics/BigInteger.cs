/*
 * Holds an unsigned integer as base-10 digits built from a little-endian byte array. For each set
 * bit, the public constructor adds the matching precomputed power of two into a growable digit
 * list using decimal addition with carry. It then freezes the digits into an array. The value can
 * be printed as decimal text or tested for its remainder modulo 3. powerOfTwos covers bit
 * positions 0 through 127, so inputs are limited to 16 bytes.
 */
namespace RalsaLin.Numerics
{
    using System.Collections.Generic;

    internal struct BigInteger
    {
        /// <summary>
        /// Digits with index 0 as the ones digit; zero is an empty list.
        /// </summary>
        private readonly IList<byte> digits;

        /// <summary>
        /// Bit b of byte i adds 2^(8i+b). Example: { 0x00, 0x01 } sets only bit 8 and yields 256.
        /// </summary>
        public BigInteger(byte[] value)
        {
            // Starts from a List so Increment can append digits.
            var result = new BigInteger(new List<byte>());
            for (var bytesIdx = 0; bytesIdx < value.Length; bytesIdx++)
            {
                for (var bitIdx = 0; bitIdx < 8; bitIdx++)
                { if ((value[bytesIdx] >> bitIdx & 1) != 0) { result.Increment(powerOfTwos[bytesIdx * 8 + bitIdx]); } }
            }
            this.digits = ((List<byte>)result.digits).ToArray();
        }

        private BigInteger(IList<byte> digits) { this.digits = digits; }

        /// <summary>
        /// Reverses the text so the last character becomes the ones digit: "128" gives digits 8, 2,
        /// 1. These fixed-size arrays serve only as addends.
        /// </summary>
        private BigInteger(string digits)
        { this.digits = new byte[digits.Length]; for (int i = 0; i < digits.Length; i++) { this.digits[this.digits.Count - 1 - i] = (byte)(digits[i] - '0'); } }

        private void Increment(BigInteger other)
        {
            // Pads this to one digit longer than other so the final carry has a slot. In the
            // constructor the running total is below the next power of two being added, so it
            // never has more digits than other and at least one slot is added.
            for (var offset = other.digits.Count - this.digits.Count + 1; offset > 0; offset--)
            { this.digits.Add(0); }

            var carry = 0;
            // Adds digit by digit with carry, e.g. 8 and 4 give 12, storing 2 and carrying 1.
            for (var i = 0; i < other.digits.Count; i++)
            {
                var result = this.digits[i] + other.digits[i] + carry;
                this.digits[i] = (byte)(result % 10);
                carry = result / 10;
            }

            // Carries into the higher digits of this, stopping once the carry is zero.
            for (var i = other.digits.Count; i < this.digits.Count; i++)
            {
                if (carry <= 0) { break; }
                var result = this.digits[i] + carry;
                this.digits[i] = (byte)(result % 10);
                carry = result / 10;
            }

            // Drops high-order zeros left by the padding so the digit count stays exact.
            while (this.digits.Count > 0 && this.digits[this.digits.Count - 1] == 0) { this.digits.RemoveAt(this.digits.Count - 1); }
        }

        /// <summary>
        /// Uses the digit sum, which has the number's remainder mod 3 because 10 leaves remainder
        /// 1. Example: 2048 has digit sum 14, remainder 2, and 2048 = 3 * 682 + 2.
        /// </summary>
        public int RemainderOfDivisionBy3()
        {
            var remainder = 0;
            for (var i = 0; i < this.digits.Count; i++) { remainder += this.digits[i]; }
            return remainder % 3;
        }

        public override string ToString()
        {
            // An empty digit list, as an all-zero or empty byte array produces, prints as zero.
            if (this.digits.Count == 0) { return "0"; }
            var chars = new char[this.digits.Count];
            for (var i = 0; i < chars.Length; i++) { chars[i] = (char)(this.digits[this.digits.Count - 1 - i] + '0'); }
            return new string(chars);
        }

        /// <summary>
        /// Decimal powers of two from 2^0 to 2^127, indexed by bit position.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly BigInteger[] powerOfTwos = new BigInteger[]
        {
            new BigInteger("1"),
            new BigInteger("2"),
            new BigInteger("4"),
            new BigInteger("8"),
            new BigInteger("16"),
            new BigInteger("32"),
            new BigInteger("64"),
            new BigInteger("128"),
            new BigInteger("256"),
            new BigInteger("512"),
            new BigInteger("1024"),
            new BigInteger("2048"),
            new BigInteger("4096"),
            new BigInteger("8192"),
            new BigInteger("16384"),
            new BigInteger("32768"),
            new BigInteger("65536"),
            new BigInteger("131072"),
            new BigInteger("262144"),
            new BigInteger("524288"),
            new BigInteger("1048576"),
            new BigInteger("2097152"),
            new BigInteger("4194304"),
            new BigInteger("8388608"),
            new BigInteger("16777216"),
            new BigInteger("33554432"),
            new BigInteger("67108864"),
            new BigInteger("134217728"),
            new BigInteger("268435456"),
            new BigInteger("536870912"),
            new BigInteger("1073741824"),
            new BigInteger("2147483648"),
            new BigInteger("4294967296"),
            new BigInteger("8589934592"),
            new BigInteger("17179869184"),
            new BigInteger("34359738368"),
            new BigInteger("68719476736"),
            new BigInteger("137438953472"),
            new BigInteger("274877906944"),
            new BigInteger("549755813888"),
            new BigInteger("1099511627776"),
            new BigInteger("2199023255552"),
            new BigInteger("4398046511104"),
            new BigInteger("8796093022208"),
            new BigInteger("17592186044416"),
            new BigInteger("35184372088832"),
            new BigInteger("70368744177664"),
            new BigInteger("140737488355328"),
            new BigInteger("281474976710656"),
            new BigInteger("562949953421312"),
            new BigInteger("1125899906842624"),
            new BigInteger("2251799813685248"),
            new BigInteger("4503599627370496"),
            new BigInteger("9007199254740992"),
            new BigInteger("18014398509481984"),
            new BigInteger("36028797018963968"),
            new BigInteger("72057594037927936"),
            new BigInteger("144115188075855872"),
            new BigInteger("288230376151711744"),
            new BigInteger("576460752303423488"),
            new BigInteger("1152921504606846976"),
            new BigInteger("2305843009213693952"),
            new BigInteger("4611686018427387904"),
            new BigInteger("9223372036854775808"),
            new BigInteger("18446744073709551616"),
            new BigInteger("36893488147419103232"),
            new BigInteger("73786976294838206464"),
            new BigInteger("147573952589676412928"),
            new BigInteger("295147905179352825856"),
            new BigInteger("590295810358705651712"),
            new BigInteger("1180591620717411303424"),
            new BigInteger("2361183241434822606848"),
            new BigInteger("4722366482869645213696"),
            new BigInteger("9444732965739290427392"),
            new BigInteger("18889465931478580854784"),
            new BigInteger("37778931862957161709568"),
            new BigInteger("75557863725914323419136"),
            new BigInteger("151115727451828646838272"),
            new BigInteger("302231454903657293676544"),
            new BigInteger("604462909807314587353088"),
            new BigInteger("1208925819614629174706176"),
            new BigInteger("2417851639229258349412352"),
            new BigInteger("4835703278458516698824704"),
            new BigInteger("9671406556917033397649408"),
            new BigInteger("19342813113834066795298816"),
            new BigInteger("38685626227668133590597632"),
            new BigInteger("77371252455336267181195264"),
            new BigInteger("154742504910672534362390528"),
            new BigInteger("309485009821345068724781056"),
            new BigInteger("618970019642690137449562112"),
            new BigInteger("1237940039285380274899124224"),
            new BigInteger("2475880078570760549798248448"),
            new BigInteger("4951760157141521099596496896"),
            new BigInteger("9903520314283042199192993792"),
            new BigInteger("19807040628566084398385987584"),
            new BigInteger("39614081257132168796771975168"),
            new BigInteger("79228162514264337593543950336"),
            new BigInteger("158456325028528675187087900672"),
            new BigInteger("316912650057057350374175801344"),
            new BigInteger("633825300114114700748351602688"),
            new BigInteger("1267650600228229401496703205376"),
            new BigInteger("2535301200456458802993406410752"),
            new BigInteger("5070602400912917605986812821504"),
            new BigInteger("10141204801825835211973625643008"),
            new BigInteger("20282409603651670423947251286016"),
            new BigInteger("40564819207303340847894502572032"),
            new BigInteger("81129638414606681695789005144064"),
            new BigInteger("162259276829213363391578010288128"),
            new BigInteger("324518553658426726783156020576256"),
            new BigInteger("649037107316853453566312041152512"),
            new BigInteger("1298074214633706907132624082305024"),
            new BigInteger("2596148429267413814265248164610048"),
            new BigInteger("5192296858534827628530496329220096"),
            new BigInteger("10384593717069655257060992658440192"),
            new BigInteger("20769187434139310514121985316880384"),
            new BigInteger("41538374868278621028243970633760768"),
            new BigInteger("83076749736557242056487941267521536"),
            new BigInteger("166153499473114484112975882535043072"),
            new BigInteger("332306998946228968225951765070086144"),
            new BigInteger("664613997892457936451903530140172288"),
            new BigInteger("1329227995784915872903807060280344576"),
            new BigInteger("2658455991569831745807614120560689152"),
            new BigInteger("5316911983139663491615228241121378304"),
            new BigInteger("10633823966279326983230456482242756608"),
            new BigInteger("21267647932558653966460912964485513216"),
            new BigInteger("42535295865117307932921825928971026432"),
            new BigInteger("85070591730234615865843651857942052864"),
            new BigInteger("170141183460469231731687303715884105728"),
        };
    }
}
