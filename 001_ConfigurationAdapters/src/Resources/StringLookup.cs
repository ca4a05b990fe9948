/*
 * Supplies the library's fixed strings, such as thread-property keys, the default file extension
 * and the default date format, from one byte table. The static constructor unmasks the whole table
 * in place once. Each numbered getter then decodes its own byte range as UTF-8 on first call and
 * caches the result. Because the table and the cache are shared static arrays, the constructor
 * must finish before any getter reads; the runtime ensures this for a type with an explicit static
 * constructor.
 */
using System.Text;

namespace Resources
{
    /// <summary>
    ///   Holds the encoded string constants used by the library and decodes them on first use.
    /// </summary>
    internal class StringLookup
    {
        /// <summary>
        /// Each getter's range lies inside this table, and the ranges follow one another without
        /// gaps, so each offset is the previous offset plus the previous length (GetString01 starts
        /// at 10 = 0 + 10).
        /// </summary>
        internal static byte[] encodedBytes;
        /// <summary>
        /// There is one slot per getter, indexed by the getter's number, and a null slot means not
        /// yet decoded. Two threads reaching the same null slot together both decode the same bytes
        /// and store equal strings.
        /// </summary>
        internal static string[] stringCache;

        /// <summary>
        /// Stores the decoded string into the cache slot so the getter's null check short-circuits
        /// on later calls. An offset plus length past the table end makes Encoding.GetString throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        private static string DecodeString(int index, int offset, int length)
        {
            // The length is a byte count, not a character count: a character that UTF-8 encodes in
            // several bytes uses several bytes of the range, so the string can be shorter than
            // length.
            string value = Encoding.UTF8.GetString(encodedBytes, offset, length);
            stringCache[index] = value;
            return value;
        }

        /// <summary>
        /// Every getter follows this pattern: return the cached slot, or decode (index, offset,
        /// length) when it is null. For example, GetString00 reads bytes 0 through 9, and
        /// GetString01 reads bytes 10 through 12.
        /// </summary>
        public static string GetString00() { return stringCache[0] ?? DecodeString(0, 0, 10); }
        public static string GetString01() { return stringCache[1] ?? DecodeString(1, 10, 3); }
        public static string GetString02() { return stringCache[2] ?? DecodeString(2, 13, 2); }
        public static string GetString03() { return stringCache[3] ?? DecodeString(3, 15, 9); }
        public static string GetString04() { return stringCache[4] ?? DecodeString(4, 24, 17); }
        public static string GetString05() { return stringCache[5] ?? DecodeString(5, 41, 12); }
        public static string GetString06() { return stringCache[6] ?? DecodeString(6, 53, 17); }
        public static string GetString07() { return stringCache[7] ?? DecodeString(7, 70, 1); }
        public static string GetString08() { return stringCache[8] ?? DecodeString(8, 71, 16); }
        public static string GetString09() { return stringCache[9] ?? DecodeString(9, 87, 15); }
        public static string GetString10() { return stringCache[10] ?? DecodeString(10, 102, 34); }
        /// <summary>
        /// This range is zero bytes long and starts at 136, the same offset as GetString12, so no
        /// bytes are shared between the two.
        /// </summary>
        public static string GetString11() { return stringCache[11] ?? DecodeString(11, 136, 0); }
        public static string GetString12() { return stringCache[12] ?? DecodeString(12, 136, 1); }
        public static string GetString13() { return stringCache[13] ?? DecodeString(13, 137, 1); }
        public static string GetString14() { return stringCache[14] ?? DecodeString(14, 138, 1); }
        public static string GetString15() { return stringCache[15] ?? DecodeString(15, 139, 16); }
        public static string GetString16() { return stringCache[16] ?? DecodeString(16, 155, 9); }
        public static string GetString17() { return stringCache[17] ?? DecodeString(17, 164, 4); }
        public static string GetString18() { return stringCache[18] ?? DecodeString(18, 168, 5); }
        public static string GetString19() { return stringCache[19] ?? DecodeString(19, 173, 19); }
        public static string GetString20() { return stringCache[20] ?? DecodeString(20, 192, 9); }
        public static string GetString21() { return stringCache[21] ?? DecodeString(21, 201, 1); }
        public static string GetString22() { return stringCache[22] ?? DecodeString(22, 202, 1); }
        public static string GetString23() { return stringCache[23] ?? DecodeString(23, 203, 2); }
        public static string GetString24() { return stringCache[24] ?? DecodeString(24, 205, 15); }
        public static string GetString25() { return stringCache[25] ?? DecodeString(25, 220, 17); }
        public static string GetString26() { return stringCache[26] ?? DecodeString(26, 237, 18); }
        public static string GetString27() { return stringCache[27] ?? DecodeString(27, 255, 13); }
        public static string GetString28() { return stringCache[28] ?? DecodeString(28, 268, 11); }
        public static string GetString29() { return stringCache[29] ?? DecodeString(29, 279, 13); }
        public static string GetString30() { return stringCache[30] ?? DecodeString(30, 292, 1); }
        public static string GetString31() { return stringCache[31] ?? DecodeString(31, 293, 1); }
        public static string GetString32() { return stringCache[32] ?? DecodeString(32, 294, 1); }
        public static string GetString33() { return stringCache[33] ?? DecodeString(33, 295, 7); }
        public static string GetString34() { return stringCache[34] ?? DecodeString(34, 302, 16); }
        public static string GetString35() { return stringCache[35] ?? DecodeString(35, 318, 14); }
        public static string GetString36() { return stringCache[36] ?? DecodeString(36, 332, 12); }
        public static string GetString37() { return stringCache[37] ?? DecodeString(37, 344, 13); }
        public static string GetString38() { return stringCache[38] ?? DecodeString(38, 357, 3); }
        public static string GetString39() { return stringCache[39] ?? DecodeString(39, 360, 3); }
        public static string GetString40() { return stringCache[40] ?? DecodeString(40, 363, 5); }
        public static string GetString41() { return stringCache[41] ?? DecodeString(41, 368, 20); }
        public static string GetString42() { return stringCache[42] ?? DecodeString(42, 388, 70); }
        public static string GetString43() { return stringCache[43] ?? DecodeString(43, 458, 20); }
        public static string GetString44() { return stringCache[44] ?? DecodeString(44, 478, 13); }
        public static string GetString45() { return stringCache[45] ?? DecodeString(45, 491, 18); }
        public static string GetString46() { return stringCache[46] ?? DecodeString(46, 509, 11); }
        public static string GetString47() { return stringCache[47] ?? DecodeString(47, 520, 27); }
        public static string GetString48() { return stringCache[48] ?? DecodeString(48, 547, 11); }
        public static string GetString49() { return stringCache[49] ?? DecodeString(49, 558, 16); }
        /// <summary>
        /// The last range ends at 574 + 5 = 579, which is the table's length, so the ranges
        /// together cover the whole table.
        /// </summary>
        public static string GetString50() { return stringCache[50] ?? DecodeString(50, 574, 5); }

        /// <summary>
        /// Runs once, before the first access to any static member, so the cache exists and the
        /// table is unmasked before any getter can read them.
        /// </summary>
        static StringLookup()
        {
            // Sized 51 to match GetString00 through GetString50; an added getter needs a larger
            // array, or its index throws IndexOutOfRangeException.
            stringCache = new string[51];
            encodedBytes = new byte[]
            {
                201, 194, 216, 193, 203, 221, 248, 200, 218, 215, 235, 196, 223, 238, 242, 213, 214, 218, 209, 215,
                234, 218, 196, 201, 226, 193, 223, 214, 196, 214, 217, 243, 227, 231, 237, 250, 166, 247, 180, 187,
                171, 211, 242, 238, 225, 245, 229, 232, 220, 242, 244, 252, 237, 186, 204, 207, 221, 212, 194, 208,
                219, 209, 221, 217, 175, 184, 176, 209, 216, 202, 201, 200, 161, 172, 173, 172, 169, 169, 165, 181,
                170, 191, 185, 173, 191, 218, 160, 216, 177, 188, 189, 188, 185, 185, 181, 165, 154, 143, 137, 157,
                143, 234, 173, 190, 178, 173, 165, 181, 252, 134, 168, 169, 181, 172, 138, 188, 178, 190, 164, 184,
                182, 134, 190, 184, 181, 184, 176, 176, 110, 78, 75, 70, 74, 70, 66, 74, 31, 5, 31, 73,
                82, 83, 84, 31, 21, 20, 84, 86, 93, 94, 80, 85, 93, 64, 68, 116, 88, 84, 70, 76,
                122, 127, 109, 109, 122, 125, 121, 104, 100, 98, 108, 114, 99, 126, 125, 124, 99, 52, 85, 84,
                49, 123, 120, 61, 122, 123, 42, 124, 123, 45, 103, 102, 57, 14, 24, 8, 28, 14, 24, 2,
                16, 67, 66, 67, 70, 52, 16, 23, 19, 21, 31, 10, 46, 13, 25, 27, 27, 11, 21, 2,
                37, 3, 6, 28, 36, 44, 59, 26, 43, 63, 45, 63, 35, 55, 47, 51, 53, 6, 54, 34,
                47, 54, 61, 55, 42, 44, 8, 50, 23, 43, 51, 61, 35, 51, 49, 117, 209, 155, 213, 210,
                159, 210, 215, 159, 223, 216, 147, 220, 243, 213, 205, 245, 200, 222, 222, 208, 198, 218, 207, 232,
                192, 218, 227, 212, 198, 214, 198, 212, 254, 228, 250, 250, 161, 162, 182, 163, 225, 236, 238, 231,
                239, 224, 197, 245, 234, 216, 247, 247, 248, 246, 251, 219, 243, 240, 228, 254, 228, 238, 213, 231,
                141, 158, 133, 140, 128, 155, 171, 136, 150, 151, 133, 147, 181, 134, 146, 128, 182, 148, 155, 152,
                138, 150, 147, 147, 215, 166, 163, 180, 164, 167, 166, 186, 140, 130, 132, 140, 235, 174, 168, 169,
                169, 166, 185, 183, 167, 171, 177, 160, 159, 169, 170, 182, 172, 255, 175, 188, 164, 186, 190, 182,
                246, 163, 187, 245, 76, 66, 68, 76, 18, 16, 84, 64, 78, 3, 86, 68, 84, 84, 77, 74,
                84, 6, 26, 8, 16, 15, 30, 29, 87, 93, 83, 94, 82, 94, 90, 82, 55, 41, 125, 125,
                104, 34, 52, 47, 34, 60, 62, 61, 101, 104, 106, 99, 115, 124, 109, 107, 127, 107, 117, 114,
                124, 45, 44, 62, 117, 120, 122, 115, 3, 12, 29, 27, 15, 27, 5, 2, 12, 93, 45, 8,
                21, 20, 13, 11, 29, 91, 10, 22, 17, 11, 92, 24, 30, 22, 29, 20, 24, 3, 23, 26,
                36, 45, 33, 46, 59, 61, 45, 57, 43, 44, 46, 22, 52, 40, 42, 34, 122, 41, 55, 54,
                42, 127, 57, 49, 55, 62, 53, 63, 34, 54, 36, 37, 249, 206, 220, 221, 199, 193, 203, 222,
                158, 194, 208, 209, 245, 194, 208, 209, 211, 213, 223, 202, 128, 131, 147, 220, 194, 195, 227, 212,
                194, 195, 221, 219, 237, 248, 182, 226, 235, 246, 172, 172, 191, 163, 238, 244, 234, 235, 255, 228,
                234, 235, 203, 252, 234, 235, 245, 243, 245, 224, 170, 234, 235, 234, 186, 255, 153, 132, 134
            };

            // Unmasks in place, so this loop must run exactly once; a second pass would apply the
            // same mask again and restore the masked bytes.
            for (int i = 0; i < encodedBytes.Length; i++)
            {
                // Each byte is XORed with its index and 170, then cast back to byte, so only the
                // index's low eight bits count. At index 300 the low byte is 44, and the mask is
                // 44 ^ 170 = 134.
                encodedBytes[i] = (byte)(encodedBytes[i] ^ i ^ 170);
            }
        }
    }
}
