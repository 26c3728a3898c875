/*
 * Word colour values held as public static long fields, one per colour name, with red in the
 * lowest byte, green in the middle byte and blue in the high byte, so red is 255, green is 32768
 * and blue is 16711680. The fields are not readonly, so any assignment changes the value for every
 * later reader.
 */
namespace Torlavo.Fonction_Communes
{
    public class C_Couleur_Word
    {
        public static long aqua = 13421619L;

        /// <summary>
        /// The only negative value here, and the only one outside 0 to 16777215.
        /// </summary>
        public static long automatic = -16777216L;

        /// <summary>
        /// Black and white bound the range of every colour except automatic: white is 16777215, all
        /// three bytes at 255.
        /// </summary>
        public static long black = 0L;

        public static long blue = 16711680L;

        public static long bluegray = 10053222L;

        public static long brightgreen = 65280L;

        public static long brown = 13209L;

        public static long darkblue = 8388608L;

        public static long darkgreen = 13056L;

        public static long darkred = 128L;

        public static long darkteal = 6697728L;

        public static long darkyellow = 32896L;

        public static long gold = 52479L;

        /// <summary>
        /// Each gray repeats one byte three times, so gray05 is 0xF3F3F3 and gray50 is 0x808080;
        /// the value falls as the number after gray rises, down to gray95 at 0x0C0C0C.
        /// </summary>
        public static long gray05 = 15987699L;

        public static long gray10 = 15132390L;

        public static long gray125 = 14737632L;

        public static long gray15 = 14277081L;

        public static long gray20 = 13421772L;

        public static long gray25 = 12632256L;

        public static long gray30 = 11776947L;

        public static long gray35 = 10921638L;

        public static long gray375 = 10526880L;

        public static long gray40 = 10066329L;

        public static long gray45 = 9211020L;

        public static long gray50 = 8421504L;

        public static long gray55 = 7566195L;

        public static long gray60 = 6710886L;

        public static long gray625 = 6316128L;

        public static long gray65 = 5855577L;

        public static long gray70 = 5000268L;

        public static long gray75 = 4210752L;

        public static long gray80 = 3355443L;

        public static long gray85 = 2500134L;

        public static long gray875 = 2105376L;

        public static long gray90 = 1644825L;

        public static long gray95 = 789516L;

        public static long green = 32768L;

        public static long indigo = 10040115L;

        public static long lavender = 16751052L;

        public static long lightblue = 16737843L;

        public static long lightgreen = 13434828L;

        public static long lightorange = 39423L;

        public static long lightturquoise = 16777164L;

        public static long lightyellow = 10092543L;

        public static long lime = 52377L;

        public static long olivegreen = 13107L;

        public static long orange = 26367L;

        public static long paleblue = 16764057L;

        public static long pink = 16711935L;

        public static long plum = 6697881L;

        public static long red = 255L;

        public static long rose = 13408767L;

        public static long seagreen = 6723891L;

        public static long skyblue = 16763904L;

        public static long tan = 10079487L;

        /// <summary>
        /// Teal has blue and green at 128 and no red; turquoise below has the same two bytes at
        /// 255.
        /// </summary>
        public static long teal = 8421376L;

        public static long turquoise = 16776960L;

        public static long violet = 8388736L;

        public static long white = 16777215L;

        public static long yellow = 65535L;
    }
}
