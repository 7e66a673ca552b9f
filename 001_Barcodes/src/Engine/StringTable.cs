/*
 * Holds one UTF-16 byte buffer and hands out fixed slices of it as strings. The buffer is decoded
 * in place once, when the type is first used, by XOR-ing every byte with bytes of the public key
 * of the assembly that contains this class. Each getter's numeric suffix is the byte offset it
 * reads from, and its length argument is a byte count, so a length of 10 yields 5 characters.
 * Walked from offset 0, the slices follow each other end to end up to 1408, the buffer's length,
 * with no gaps or overlaps.
 */
namespace Barcodes.Engine
{
    using System.Reflection;
    using System.Text;

    /// <summary>
    /// All members are static. The class keeps no per-instance data, and every getter depends on
    /// the static constructor having filled both fields first.
    /// </summary>
    internal sealed class StringTable
    {
        /// <summary>
        /// Holds the decoded bytes: 88 rows of 16, or 1408 in all. The getters only read it, but a
        /// write through this field would change what every later call returns.
        /// </summary>
        internal static byte[] EncodedData;
        /// <summary>
        /// Set to Encoding.Unicode, which is UTF-16 little-endian with two bytes per character.
        /// That is why every offset and length below is even.
        /// </summary>
        internal static Encoding TextEncoding;

        /// <summary>
        /// The runtime runs this once, before the first access to either field. If it throws, each
        /// later use of the type raises TypeInitializationException instead of reaching a getter.
        /// </summary>
        static StringTable()
        {
            // XorWithPublicKey changes the array it is given and returns that same array. The
            // field therefore ends up pointing at the decoded bytes, and no encoded copy is kept.
            EncodedData = XorWithPublicKey(new byte[] { 
                60, 36, 69, 0, 80, 128, 66, 0, 170, 0, 43, 0, 68, 2, 65, 0, 
                114, 36, 103, 0, 39, 83, 44, 49, 101, 4, 110, 0, 117, 0, 68, 0, 
                120, 36, 99, 0, 97, 128, 112, 0, 224, 0, 105, 0, 105, 2, 110, 0, 
                43, 36, 65, 0, 110, 83, 18, 49, 89, 4, 78, 0, 63, 0, 36, 0, 
                16, 96, 232, 128, 65, 120, 165, 11, 218, 125, 243, 104, 145, 96, 16, 61, 
                255, 152, 205, 9, 76, 203, 121, 115, 192, 27, 122, 135, 98, 117, 233, 19, 
                53, 96, 227, 128, 52, 120, 201, 11, 251, 125, 185, 104, 190, 96, 61, 61, 
                221, 152, 151, 9, 73, 203, 85, 115, 228, 27, 122, 135, 115, 117, 233, 19, 
                100, 36, 101, 0, 36, 128, 116, 0, 241, 0, 120, 0, 114, 2, 46, 0, 
                37, 36, 77, 0, 110, 83, 5, 49, 67, 4, 52, 0, 63, 0, 36, 0, 
                76, 36, 37, 0, 79, 128, 60, 0, 208, 0, 67, 0, 53, 2, 62, 0, 
                90, 36, 89, 0, 23, 83, 51, 49, 114, 4, 111, 0, 115, 0, 47, 0, 
                103, 96, 132, 128, 122, 120, 246, 11, 244, 125, 163, 104, 182, 96, 53, 61, 
                148, 152, 145, 9, 8, 203, 69, 115, 230, 27, 103, 135, 116, 117, 227, 19, 
                103, 96, 190, 128, 125, 120, 250, 11, 240, 125, 225, 104, 135, 96, 109, 61, 
                240, 152, 176, 9, 91, 203, 9, 115, 210, 27, 94, 135, 69, 117, 186, 19, 
                68, 36, 67, 0, 53, 128, 62, 0, 192, 0, 82, 0, 87, 2, 60, 0, 
                68, 36, 76, 0, 23, 83, 127, 49, 80, 4, 79, 0, 79, 0, 61, 0, 
                83, 36, 73, 0, 58, 128, 77, 0, 216, 0, 60, 0, 85, 2, 79, 0, 
                62, 36, 75, 0, 24, 83, 8, 49, 60, 4, 67, 0, 83, 0, 63, 0, 
                15, 96, 138, 128, 40, 120, 198, 11, 211, 125, 241, 104, 153, 96, 16, 61, 
                198, 152, 154, 9, 8, 203, 91, 115, 192, 27, 76, 135, 44, 117, 208, 19, 
                19, 96, 243, 128, 87, 120, 176, 11, 164, 125, 253, 104, 236, 96, 101, 61, 
                129, 152, 177, 9, 85, 203, 123, 115, 195, 27, 54, 135, 81, 117, 168, 19, 
                119, 36, 109, 0, 98, 128, 37, 0, 194, 0, 60, 0, 82, 2, 65, 0, 
                66, 36, 62, 0, 119, 83, 11, 49, 46, 4, 101, 0, 108, 0, 103, 0, 
                37, 36, 73, 0, 56, 128, 66, 0, 199, 0, 62, 0, 35, 2, 72, 0, 
                46, 36, 112, 0, 60, 83, 38, 49, 37, 4, 71, 0, 61, 0, 67, 0, 
                2, 96, 129, 128, 42, 120, 165, 11, 211, 125, 225, 104, 171, 96, 56, 61, 
                210, 152, 149, 9, 70, 203, 109, 115, 161, 27, 74, 135, 44, 117, 199, 19, 
                4, 96, 134, 128, 42, 120, 185, 11, 187, 125, 165, 104, 175, 96, 52, 61, 
                211, 152, 203, 9, 94, 203, 11, 115, 192, 27, 70, 135, 65, 117, 184, 19, 
                54, 36, 46, 0, 110, 128, 112, 0, 243, 0, 53, 0, 50, 2, 60, 0, 
                69, 36, 79, 0, 6, 83, 127, 49, 51, 4, 50, 0, 48, 0, 61, 0, 
                69, 36, 84, 0, 92, 128, 62, 0, 164, 0, 47, 0, 73, 2, 105, 0, 
                109, 36, 97, 0, 53, 83, 36, 49, 47, 4, 106, 0, 113, 0, 100, 0, 
                32, 96, 227, 128, 40, 120, 211, 11, 193, 125, 151, 104, 225, 96, 124, 61, 
                155, 152, 191, 9, 85, 203, 100, 115, 202, 27, 64, 135, 46, 117, 169, 19, 
                12, 96, 226, 128, 94, 120, 188, 11, 219, 125, 154, 104, 147, 96, 29, 61, 
                138, 152, 220, 9, 32, 203, 64, 115, 236, 27, 108, 135, 100, 117, 238, 19, 
                32, 36, 111, 0, 118, 128, 32, 0, 252, 0, 101, 0, 111, 2, 103, 0, 
                104, 36, 116, 0, 125, 83, 9, 49, 48, 4, 48, 0, 49, 0, 49, 0, 
                48, 36, 47, 0, 67, 128, 47, 0, 210, 0, 48, 0, 54, 2, 48, 0, 
                48, 36, 47, 0, 23, 83, 110, 49, 68, 4, 40, 0, 49, 0, 49, 0, 
                110, 96, 226, 128, 87, 120, 176, 11, 165, 125, 255, 104, 240, 96, 19, 61, 
                155, 152, 178, 9, 73, 203, 11, 115, 195, 27, 70, 135, 83, 117, 183, 19, 
                121, 96, 232, 128, 81, 120, 188, 11, 212, 125, 134, 104, 250, 96, 21, 61, 
                148, 152, 211, 9, 76, 203, 116, 115, 160, 27, 74, 135, 52, 117, 205, 19, 
                37, 36, 65, 0, 33, 128, 84, 0, 177, 0, 88, 0, 35, 2, 89, 0, 
                37, 36, 90, 0, 118, 83, 27, 49, 37, 4, 83, 0, 37, 0, 88, 0, 
                37, 36, 82, 0, 32, 128, 88, 0, 177, 0, 81, 0, 34, 2, 87, 0, 
                37, 36, 80, 0, 118, 83, 23, 49, 43, 4, 90, 0, 37, 0, 84, 0, 
                108, 96, 148, 128, 48, 120, 212, 11, 190, 125, 151, 104, 251, 96, 2, 61, 
                159, 152, 164, 9, 77, 203, 101, 115, 174, 27, 94, 135, 52, 117, 215, 19, 
                108, 96, 152, 128, 48, 120, 208, 11, 190, 125, 155, 104, 251, 96, 30, 61, 
                159, 152, 160, 9, 43, 203, 86, 115, 247, 27, 107, 135, 127, 117, 226, 19, 
                101, 36, 32, 0, 42, 128, 78, 0, 209, 0, 84, 0, 38, 2, 67, 0, 
                111, 36, 110, 0, 38, 83, 51, 49, 111, 4, 108, 0, 33, 0, 48, 0, 
                46, 36, 53, 0, 9, 128, 10, 0, 215, 0, 111, 0, 118, 2, 121, 0, 
                114, 36, 105, 0, 53, 83, 41, 49, 116, 4, 32, 0, 168, 0, 33, 0, 
                118, 96, 244, 128, 45, 120, 185, 11, 184, 125, 253, 104, 239, 96, 97, 61, 
                131, 152, 223, 9, 73, 203, 101, 115, 206, 27, 76, 135, 48, 117, 213, 19, 
                40, 96, 171, 128, 96, 120, 247, 11, 244, 125, 189, 104, 186, 96, 125, 61, 
                148, 152, 178, 9, 5, 203, 91, 115, 165, 27, 122, 135, 121, 117, 225, 19, 
                104, 36, 116, 0, 119, 128, 32, 0, 230, 0, 101, 0, 117, 2, 101, 0, 
                114, 36, 118, 0, 55, 83, 37, 49, 46, 4, 13, 0, 11, 0, 105, 0, 
                116, 36, 116, 0, 116, 128, 58, 0, 187, 0, 47, 0, 113, 2, 119, 0, 
                119, 36, 46, 0, 16, 83, 32, 49, 114, 4, 99, 0, 110, 0, 101, 0, 
                34, 96, 153, 128, 123, 120, 239, 11, 249, 125, 188, 104, 241, 96, 50, 61, 
                219, 152, 158, 9, 100, 203, 61, 115, 201, 27, 97, 135, 115, 117, 227, 19, 
                41, 96, 190, 128, 113, 120, 228, 11, 181, 125, 169, 104, 176, 96, 35, 61, 
                142, 152, 211, 9, 44, 203, 65, 115, 228, 27, 100, 135, 101, 117, 231, 19, 
                116, 36, 105, 0, 107, 128, 110, 0, 180, 0, 85, 0, 117, 2, 101, 0, 
                32, 36, 79, 0, 60, 83, 45, 49, 121, 4, 46, 0, 12, 0, 11, 0, 
                76, 36, 105, 0, 103, 128, 101, 0, 250, 0, 115, 0, 99, 2, 58, 0, 
                32, 36, 68, 0, 23, 83, 12, 49, 79, 4, 13, 0, 11, 0, 37, 0, 
                9, 96, 230, 128, 70, 120, 164, 11, 216, 125, 243, 104, 138, 96, 2, 61, 
                138, 152, 216, 9, 56, 203, 25, 115, 226, 27, 97, 135, 118, 117, 162, 19, 
                11, 96, 230, 128, 68, 120, 188, 11, 199, 125, 156, 104, 225, 96, 122, 61, 
                251, 152, 215, 9, 35, 203, 28, 115, 203, 27, 52, 135, 87, 117, 213, 19, 
                62, 36, 36, 0, 77, 128, 43, 0, 217, 0, 36, 0, 78, 2, 60, 0, 
                70, 36, 83, 0, 108, 83, 106, 49, 76, 4, 36, 0, 70, 0, 42, 0, 
                75, 36, 36, 0, 66, 128, 60, 0, 209, 0, 83, 0, 69, 2, 62, 0, 
                43, 36, 74, 0, 118, 83, 4, 49, 43, 4, 73, 0, 37, 0, 69, 0, 
                123, 96, 158, 128, 65, 120, 194, 11, 171, 125, 228, 104, 151, 96, 117, 61, 
                247, 152, 216, 9, 46, 203, 11, 115, 192, 27, 69, 135, 46, 117, 173, 19, 
                1, 96, 233, 128, 85, 120, 171, 11, 208, 125, 243, 104, 156, 96, 16, 61, 
                250, 152, 205, 9, 66, 203, 115, 115, 175, 27, 91, 135, 59, 117, 197, 19, 
            });
            TextEncoding = Encoding.Unicode;
        }

        /// <summary>
        /// XOR is its own inverse, so running this twice over the same array with the same key
        /// restores the input. The output depends entirely on the key bytes of the assembly
        /// containing this class.
        /// </summary>
        internal static byte[] XorWithPublicKey(byte[] data)
        {
            // These are the public key bytes the assembly carries. The key index computed in the
            // loop must fall inside this array on every step.
            byte[] publicKey = Assembly.GetExecutingAssembly().GetName().GetPublicKey();
            // The cast to byte makes a key longer than 255 bytes wrap; for example, a length of
            // 288 becomes 32.
            byte keyLength = (byte)publicKey.Length;
            for (int index = 0; index < data.Length; index++)
            {
                // ~keyLength is computed as an int, and the cast keeps only its low byte, which
                // masks the loop index. With a 160-byte key (0xA0) the mask is 0x5F, so index 100
                // (0x64) reads key byte 0x44, which is 68. Index 356 reads the same byte, since
                // only the index's low byte counts. The largest possible key index equals the
                // mask, so the key must be longer than the mask.
                data[index] = (byte)(data[index] ^ publicKey[(byte)(~keyLength & (byte)index)]);
            }
            // Returns the array it was given, now altered in place.
            return data;
        }

        /// <summary>
        /// This is the longest slice. Its 330 bytes from offset 884 give 165 characters and end at
        /// byte 1214, exactly where GetStringAt1214 starts, so the two never share a byte.
        /// </summary>
        internal static string GetStringAt884()
        {
            return TextEncoding.GetString(EncodedData, 884, 330);
        }

        /// <summary>
        /// Its 12 bytes from 614 give 6 characters and stop at 626, the start of GetStringAt626.
        /// Lengthening this slice would pull in that getter's first character.
        /// </summary>
        internal static string GetStringAt614()
        {
            return TextEncoding.GetString(EncodedData, 614, 12);
        }

        /// <summary>
        /// Its 10 bytes give 5 characters, covering 596 through 605. GetStringAt592 ends at 596 and
        /// GetStringAt606 starts at 606.
        /// </summary>
        internal static string GetStringAt596()
        {
            return TextEncoding.GetString(EncodedData, 596, 10);
        }

        /// <summary>
        /// Covers bytes 580 through 589, right after the single character that GetStringAt578
        /// returns.
        /// </summary>
        internal static string GetStringAt580()
        {
            return TextEncoding.GetString(EncodedData, 580, 10);
        }

        /// <summary>
        /// Ends at 552, where the one-character slice of GetStringAt552 begins.
        /// </summary>
        internal static string GetStringAt542()
        {
            return TextEncoding.GetString(EncodedData, 542, 10);
        }

        internal static string GetStringAt526()
        {
            return TextEncoding.GetString(EncodedData, 526, 10);
        }

        /// <summary>
        /// Covers bytes 502 to 511, between the one-character slices of GetStringAt500 and
        /// GetStringAt512.
        /// </summary>
        internal static string GetStringAt502()
        {
            return TextEncoding.GetString(EncodedData, 502, 10);
        }

        internal static string GetStringAt476()
        {
            return TextEncoding.GetString(EncodedData, 476, 10);
        }

        internal static string GetStringAt444()
        {
            return TextEncoding.GetString(EncodedData, 444, 10);
        }

        /// <summary>
        /// Its 8 bytes from 420 give 4 characters. GetStringAt416 fills 416 to 419, and
        /// GetStringAt428 follows at 428.
        /// </summary>
        internal static string GetStringAt420()
        {
            return TextEncoding.GetString(EncodedData, 420, 8);
        }

        internal static string GetStringAt394()
        {
            return TextEncoding.GetString(EncodedData, 394, 10);
        }

        /// <summary>
        /// Covers bytes 372 to 379, four characters between the single characters at 370 and 380.
        /// </summary>
        internal static string GetStringAt372()
        {
            return TextEncoding.GetString(EncodedData, 372, 8);
        }

        internal static string GetStringAt348()
        {
            return TextEncoding.GetString(EncodedData, 348, 8);
        }

        internal static string GetStringAt324()
        {
            return TextEncoding.GetString(EncodedData, 324, 8);
        }

        internal static string GetStringAt312()
        {
            return TextEncoding.GetString(EncodedData, 312, 8);
        }

        /// <summary>
        /// Covers bytes 298 to 305. Three one-character slices at 306, 308 and 310 follow before
        /// GetStringAt312.
        /// </summary>
        internal static string GetStringAt298()
        {
            return TextEncoding.GetString(EncodedData, 298, 8);
        }

        internal static string GetStringAt286()
        {
            return TextEncoding.GetString(EncodedData, 286, 8);
        }

        internal static string GetStringAt270()
        {
            return TextEncoding.GetString(EncodedData, 270, 10);
        }

        /// <summary>
        /// Covers bytes 254 to 263. GetStringAt264, GetStringAt266 and GetStringAt268 then return
        /// one character each.
        /// </summary>
        internal static string GetStringAt254()
        {
            return TextEncoding.GetString(EncodedData, 254, 10);
        }

        internal static string GetStringAt238()
        {
            return TextEncoding.GetString(EncodedData, 238, 10);
        }

        /// <summary>
        /// Covers bytes 166 to 175. Offsets 176 and 178 each hold one character, read by
        /// GetStringAt176 and GetStringAt178.
        /// </summary>
        internal static string GetStringAt166()
        {
            return TextEncoding.GetString(EncodedData, 166, 10);
        }

        internal static string GetStringAt148()
        {
            return TextEncoding.GetString(EncodedData, 148, 10);
        }

        /// <summary>
        /// Covers bytes 74 to 83, five characters between GetStringAt70 and GetStringAt84.
        /// </summary>
        internal static string GetStringAt74()
        {
            return TextEncoding.GetString(EncodedData, 74, 10);
        }

        /// <summary>
        /// Covers bytes 52 to 61. As in every getter, the second argument counts bytes, so five
        /// characters need 10. Keeping the offset even keeps the slice on a character boundary.
        /// </summary>
        internal static string GetStringAt52()
        {
            return TextEncoding.GetString(EncodedData, 52, 10);
        }

        /// <summary>
        /// Offset 0 is the buffer's first byte. Its 10 bytes are followed by GetStringAt10 and then
        /// GetStringAt14, so the start of the buffer is covered without gaps.
        /// </summary>
        internal static string GetStringAt0()
        {
            return TextEncoding.GetString(EncodedData, 0, 10);
        }

        /// <summary>
        /// Offset 1386 plus 10 reaches 1396, the start of GetStringAt1396, in the last stretch
        /// before the buffer ends at 1408.
        /// </summary>
        internal static string GetStringAt1386()
        {
            return TextEncoding.GetString(EncodedData, 1386, 10);
        }

        /// <summary>
        /// Covers bytes 1366 to 1373, four characters between GetStringAt1362 and GetStringAt1374.
        /// </summary>
        internal static string GetStringAt1366()
        {
            return TextEncoding.GetString(EncodedData, 1366, 8);
        }

        internal static string GetStringAt1344()
        {
            return TextEncoding.GetString(EncodedData, 1344, 10);
        }

        /// <summary>
        /// Covers bytes 1318 to 1327. It is followed by 4-byte slices at 1328, 1332, 1336 and 1340
        /// before GetStringAt1344.
        /// </summary>
        internal static string GetStringAt1318()
        {
            return TextEncoding.GetString(EncodedData, 1318, 10);
        }

        internal static string GetStringAt1294()
        {
            return TextEncoding.GetString(EncodedData, 1294, 8);
        }

        internal static string GetStringAt1274()
        {
            return TextEncoding.GetString(EncodedData, 1274, 8);
        }

        internal static string GetStringAt1254()
        {
            return TextEncoding.GetString(EncodedData, 1254, 8);
        }

        /// <summary>
        /// Covers bytes 1226 to 1233. GetStringAt1222 ends at 1226 and GetStringAt1234 starts at
        /// 1234.
        /// </summary>
        internal static string GetStringAt1226()
        {
            return TextEncoding.GetString(EncodedData, 1226, 8);
        }

        /// <summary>
        /// A count of 0 at offset 1408, the array's own length, is accepted by Encoding.GetString
        /// and yields an empty string. Any larger count here, or any offset past 1408, would throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        internal static string GetStringAt1408()
        {
            return TextEncoding.GetString(EncodedData, 1408, 0);
        }

        /// <summary>
        /// Covers bytes 682 to 689, between GetStringAt678 and GetStringAt690.
        /// </summary>
        internal static string GetStringAt682()
        {
            return TextEncoding.GetString(EncodedData, 682, 8);
        }

        internal static string GetStringAt664()
        {
            return TextEncoding.GetString(EncodedData, 664, 10);
        }

        internal static string GetStringAt698()
        {
            return TextEncoding.GetString(EncodedData, 698, 8);
        }

        /// <summary>
        /// Its 6 bytes make 3 characters, from 710 up to 716. An odd character count is fine as
        /// long as the byte count stays even.
        /// </summary>
        internal static string GetStringAt710()
        {
            return TextEncoding.GetString(EncodedData, 710, 6);
        }

        /// <summary>
        /// Covers bytes 742 to 747, three characters between GetStringAt738 and GetStringAt748.
        /// </summary>
        internal static string GetStringAt742()
        {
            return TextEncoding.GetString(EncodedData, 742, 6);
        }

        /// <summary>
        /// Covers bytes 726 through 737, six characters between the single character at 724 and
        /// GetStringAt738.
        /// </summary>
        internal static string GetStringAt726()
        {
            return TextEncoding.GetString(EncodedData, 726, 12);
        }

        /// <summary>
        /// Reads two characters from 752. From here to 772 the buffer is split into 4-byte slices,
        /// read by GetStringAt756, GetStringAt760, GetStringAt764 and GetStringAt768.
        /// </summary>
        internal static string GetStringAt752()
        {
            return TextEncoding.GetString(EncodedData, 752, 4);
        }

        /// <summary>
        /// A 2-byte count yields a string of exactly one character.
        /// </summary>
        internal static string GetStringAt552()
        {
            return TextEncoding.GetString(EncodedData, 552, 2);
        }

        internal static string GetStringAt66()
        {
            return TextEncoding.GetString(EncodedData, 66, 4);
        }

        internal static string GetStringAt1378()
        {
            return TextEncoding.GetString(EncodedData, 1378, 4);
        }

        internal static string GetStringAt472()
        {
            return TextEncoding.GetString(EncodedData, 472, 4);
        }

        internal static string GetStringAt1358()
        {
            return TextEncoding.GetString(EncodedData, 1358, 4);
        }

        internal static string GetStringAt1340()
        {
            return TextEncoding.GetString(EncodedData, 1340, 4);
        }

        internal static string GetStringAt1332()
        {
            return TextEncoding.GetString(EncodedData, 1332, 4);
        }

        internal static string GetStringAt1314()
        {
            return TextEncoding.GetString(EncodedData, 1314, 4);
        }

        internal static string GetStringAt1306()
        {
            return TextEncoding.GetString(EncodedData, 1306, 4);
        }

        internal static string GetStringAt1290()
        {
            return TextEncoding.GetString(EncodedData, 1290, 4);
        }

        internal static string GetStringAt1282()
        {
            return TextEncoding.GetString(EncodedData, 1282, 4);
        }

        internal static string GetStringAt1266()
        {
            return TextEncoding.GetString(EncodedData, 1266, 4);
        }

        /// <summary>
        /// Bytes 764 to 767 lie inside the run of 4-byte slices that goes from 752 to 772.
        /// </summary>
        internal static string GetStringAt764()
        {
            return TextEncoding.GetString(EncodedData, 764, 4);
        }

        internal static string GetStringAt1246()
        {
            return TextEncoding.GetString(EncodedData, 1246, 4);
        }

        internal static string GetStringAt1222()
        {
            return TextEncoding.GetString(EncodedData, 1222, 4);
        }

        internal static string GetStringAt1214()
        {
            return TextEncoding.GetString(EncodedData, 1214, 4);
        }

        /// <summary>
        /// From 788 to 884 the buffer is cut into twenty-four 4-byte slices, each a two-character
        /// string. This one and GetStringAt880 close that run, and GetStringAt884 takes over.
        /// </summary>
        internal static string GetStringAt876()
        {
            return TextEncoding.GetString(EncodedData, 876, 4);
        }

        internal static string GetStringAt868()
        {
            return TextEncoding.GetString(EncodedData, 868, 4);
        }

        internal static string GetStringAt860()
        {
            return TextEncoding.GetString(EncodedData, 860, 4);
        }

        internal static string GetStringAt852()
        {
            return TextEncoding.GetString(EncodedData, 852, 4);
        }

        internal static string GetStringAt844()
        {
            return TextEncoding.GetString(EncodedData, 844, 4);
        }

        internal static string GetStringAt836()
        {
            return TextEncoding.GetString(EncodedData, 836, 4);
        }

        internal static string GetStringAt828()
        {
            return TextEncoding.GetString(EncodedData, 828, 4);
        }

        internal static string GetStringAt820()
        {
            return TextEncoding.GetString(EncodedData, 820, 4);
        }

        internal static string GetStringAt812()
        {
            return TextEncoding.GetString(EncodedData, 812, 4);
        }

        internal static string GetStringAt804()
        {
            return TextEncoding.GetString(EncodedData, 804, 4);
        }

        internal static string GetStringAt796()
        {
            return TextEncoding.GetString(EncodedData, 796, 4);
        }

        internal static string GetStringAt788()
        {
            return TextEncoding.GetString(EncodedData, 788, 4);
        }

        internal static string GetStringAt768()
        {
            return TextEncoding.GetString(EncodedData, 768, 4);
        }

        internal static string GetStringAt760()
        {
            return TextEncoding.GetString(EncodedData, 760, 4);
        }

        internal static string GetStringAt756()
        {
            return TextEncoding.GetString(EncodedData, 756, 4);
        }

        internal static string GetStringAt748()
        {
            return TextEncoding.GetString(EncodedData, 748, 4);
        }

        internal static string GetStringAt738()
        {
            return TextEncoding.GetString(EncodedData, 738, 4);
        }

        /// <summary>
        /// Offset 724 holds one character, wedged between GetStringAt720 and the 12-byte
        /// GetStringAt726.
        /// </summary>
        internal static string GetStringAt724()
        {
            return TextEncoding.GetString(EncodedData, 724, 2);
        }

        internal static string GetStringAt720()
        {
            return TextEncoding.GetString(EncodedData, 720, 4);
        }

        internal static string GetStringAt716()
        {
            return TextEncoding.GetString(EncodedData, 716, 4);
        }

        internal static string GetStringAt706()
        {
            return TextEncoding.GetString(EncodedData, 706, 4);
        }

        internal static string GetStringAt694()
        {
            return TextEncoding.GetString(EncodedData, 694, 4);
        }

        internal static string GetStringAt690()
        {
            return TextEncoding.GetString(EncodedData, 690, 4);
        }

        internal static string GetStringAt678()
        {
            return TextEncoding.GetString(EncodedData, 678, 4);
        }

        internal static string GetStringAt674()
        {
            return TextEncoding.GetString(EncodedData, 674, 4);
        }

        internal static string GetStringAt660()
        {
            return TextEncoding.GetString(EncodedData, 660, 4);
        }

        internal static string GetStringAt626()
        {
            return TextEncoding.GetString(EncodedData, 626, 4);
        }

        internal static string GetStringAt610()
        {
            return TextEncoding.GetString(EncodedData, 610, 4);
        }

        internal static string GetStringAt606()
        {
            return TextEncoding.GetString(EncodedData, 606, 4);
        }

        internal static string GetStringAt592()
        {
            return TextEncoding.GetString(EncodedData, 592, 4);
        }

        /// <summary>
        /// Bytes 590 and 591 form one character between GetStringAt580, which ends at 590, and
        /// GetStringAt592.
        /// </summary>
        internal static string GetStringAt590()
        {
            return TextEncoding.GetString(EncodedData, 590, 2);
        }

        internal static string GetStringAt578()
        {
            return TextEncoding.GetString(EncodedData, 578, 2);
        }

        internal static string GetStringAt554()
        {
            return TextEncoding.GetString(EncodedData, 554, 4);
        }

        internal static string GetStringAt540()
        {
            return TextEncoding.GetString(EncodedData, 540, 2);
        }

        internal static string GetStringAt538()
        {
            return TextEncoding.GetString(EncodedData, 538, 2);
        }

        /// <summary>
        /// This is one of three adjacent one-character slices at 536, 538 and 540, which sit
        /// between GetStringAt526 and GetStringAt542.
        /// </summary>
        internal static string GetStringAt536()
        {
            return TextEncoding.GetString(EncodedData, 536, 2);
        }

        internal static string GetStringAt524()
        {
            return TextEncoding.GetString(EncodedData, 524, 2);
        }

        internal static string GetStringAt522()
        {
            return TextEncoding.GetString(EncodedData, 522, 2);
        }

        internal static string GetStringAt512()
        {
            return TextEncoding.GetString(EncodedData, 512, 2);
        }

        internal static string GetStringAt500()
        {
            return TextEncoding.GetString(EncodedData, 500, 2);
        }

        internal static string GetStringAt498()
        {
            return TextEncoding.GetString(EncodedData, 498, 2);
        }

        internal static string GetStringAt486()
        {
            return TextEncoding.GetString(EncodedData, 486, 2);
        }

        /// <summary>
        /// Covers bytes 468 to 471. GetStringAt472 follows with another two characters before
        /// GetStringAt476.
        /// </summary>
        internal static string GetStringAt468()
        {
            return TextEncoding.GetString(EncodedData, 468, 4);
        }

        internal static string GetStringAt454()
        {
            return TextEncoding.GetString(EncodedData, 454, 4);
        }

        internal static string GetStringAt440()
        {
            return TextEncoding.GetString(EncodedData, 440, 4);
        }

        internal static string GetStringAt428()
        {
            return TextEncoding.GetString(EncodedData, 428, 4);
        }

        internal static string GetStringAt416()
        {
            return TextEncoding.GetString(EncodedData, 416, 4);
        }

        internal static string GetStringAt404()
        {
            return TextEncoding.GetString(EncodedData, 404, 4);
        }

        internal static string GetStringAt390()
        {
            return TextEncoding.GetString(EncodedData, 390, 4);
        }

        /// <summary>
        /// Reads the single character at 380 and 381, between GetStringAt372 and GetStringAt382.
        /// </summary>
        internal static string GetStringAt380()
        {
            return TextEncoding.GetString(EncodedData, 380, 2);
        }

        internal static string GetStringAt370()
        {
            return TextEncoding.GetString(EncodedData, 370, 2);
        }

        internal static string GetStringAt356()
        {
            return TextEncoding.GetString(EncodedData, 356, 2);
        }

        internal static string GetStringAt346()
        {
            return TextEncoding.GetString(EncodedData, 346, 2);
        }

        internal static string GetStringAt344()
        {
            return TextEncoding.GetString(EncodedData, 344, 2);
        }

        internal static string GetStringAt332()
        {
            return TextEncoding.GetString(EncodedData, 332, 2);
        }

        internal static string GetStringAt322()
        {
            return TextEncoding.GetString(EncodedData, 322, 2);
        }

        /// <summary>
        /// Offsets 320 and 322 each hold one character, between GetStringAt312 and GetStringAt324.
        /// </summary>
        internal static string GetStringAt320()
        {
            return TextEncoding.GetString(EncodedData, 320, 2);
        }

        internal static string GetStringAt310()
        {
            return TextEncoding.GetString(EncodedData, 310, 2);
        }

        internal static string GetStringAt308()
        {
            return TextEncoding.GetString(EncodedData, 308, 2);
        }

        internal static string GetStringAt306()
        {
            return TextEncoding.GetString(EncodedData, 306, 2);
        }

        internal static string GetStringAt296()
        {
            return TextEncoding.GetString(EncodedData, 296, 2);
        }

        internal static string GetStringAt294()
        {
            return TextEncoding.GetString(EncodedData, 294, 2);
        }

        internal static string GetStringAt284()
        {
            return TextEncoding.GetString(EncodedData, 284, 2);
        }

        internal static string GetStringAt282()
        {
            return TextEncoding.GetString(EncodedData, 282, 2);
        }

        /// <summary>
        /// Offsets 280, 282 and 284 hold three single characters, after GetStringAt270 and before
        /// GetStringAt286.
        /// </summary>
        internal static string GetStringAt280()
        {
            return TextEncoding.GetString(EncodedData, 280, 2);
        }

        internal static string GetStringAt268()
        {
            return TextEncoding.GetString(EncodedData, 268, 2);
        }

        internal static string GetStringAt266()
        {
            return TextEncoding.GetString(EncodedData, 266, 2);
        }

        /// <summary>
        /// Offset 1402 sits between GetStringAt1400 and GetStringAt1404. Together with
        /// GetStringAt1396, these four slices fill 1396 to 1408, the end of the buffer.
        /// </summary>
        internal static string GetStringAt1402()
        {
            return TextEncoding.GetString(EncodedData, 1402, 2);
        }

        internal static string GetStringAt264()
        {
            return TextEncoding.GetString(EncodedData, 264, 2);
        }

        internal static string GetStringAt252()
        {
            return TextEncoding.GetString(EncodedData, 252, 2);
        }

        internal static string GetStringAt250()
        {
            return TextEncoding.GetString(EncodedData, 250, 2);
        }

        internal static string GetStringAt248()
        {
            return TextEncoding.GetString(EncodedData, 248, 2);
        }

        /// <summary>
        /// Reads one character between the 56-byte slice of GetStringAt180 and GetStringAt238.
        /// </summary>
        internal static string GetStringAt236()
        {
            return TextEncoding.GetString(EncodedData, 236, 2);
        }

        internal static string GetStringAt178()
        {
            return TextEncoding.GetString(EncodedData, 178, 2);
        }

        internal static string GetStringAt176()
        {
            return TextEncoding.GetString(EncodedData, 176, 2);
        }

        /// <summary>
        /// Covers bytes 162 to 165, the second of the two 4-byte slices at 158 and 162 that follow
        /// GetStringAt148.
        /// </summary>
        internal static string GetStringAt162()
        {
            return TextEncoding.GetString(EncodedData, 162, 4);
        }

        internal static string GetStringAt158()
        {
            return TextEncoding.GetString(EncodedData, 158, 4);
        }

        internal static string GetStringAt144()
        {
            return TextEncoding.GetString(EncodedData, 144, 4);
        }

        internal static string GetStringAt84()
        {
            return TextEncoding.GetString(EncodedData, 84, 4);
        }

        internal static string GetStringAt70()
        {
            return TextEncoding.GetString(EncodedData, 70, 4);
        }

        internal static string GetStringAt62()
        {
            return TextEncoding.GetString(EncodedData, 62, 4);
        }

        internal static string GetStringAt48()
        {
            return TextEncoding.GetString(EncodedData, 48, 4);
        }

        /// <summary>
        /// Covers bytes 10 to 13, two characters between GetStringAt0 and GetStringAt14.
        /// </summary>
        internal static string GetStringAt10()
        {
            return TextEncoding.GetString(EncodedData, 10, 4);
        }

        /// <summary>
        /// This is the last non-empty slice. Offset 1404 plus 4 reaches 1408, the array's length,
        /// so no byte is left over.
        /// </summary>
        internal static string GetStringAt1404()
        {
            return TextEncoding.GetString(EncodedData, 1404, 4);
        }

        internal static string GetStringAt1396()
        {
            return TextEncoding.GetString(EncodedData, 1396, 4);
        }

        internal static string GetStringAt1382()
        {
            return TextEncoding.GetString(EncodedData, 1382, 4);
        }

        internal static string GetStringAt1374()
        {
            return TextEncoding.GetString(EncodedData, 1374, 4);
        }

        internal static string GetStringAt1362()
        {
            return TextEncoding.GetString(EncodedData, 1362, 4);
        }

        internal static string GetStringAt1354()
        {
            return TextEncoding.GetString(EncodedData, 1354, 4);
        }

        internal static string GetStringAt1336()
        {
            return TextEncoding.GetString(EncodedData, 1336, 4);
        }

        internal static string GetStringAt1328()
        {
            return TextEncoding.GetString(EncodedData, 1328, 4);
        }

        internal static string GetStringAt1310()
        {
            return TextEncoding.GetString(EncodedData, 1310, 4);
        }

        internal static string GetStringAt1302()
        {
            return TextEncoding.GetString(EncodedData, 1302, 4);
        }

        internal static string GetStringAt1286()
        {
            return TextEncoding.GetString(EncodedData, 1286, 4);
        }

        internal static string GetStringAt1270()
        {
            return TextEncoding.GetString(EncodedData, 1270, 4);
        }

        internal static string GetStringAt1262()
        {
            return TextEncoding.GetString(EncodedData, 1262, 4);
        }

        internal static string GetStringAt1250()
        {
            return TextEncoding.GetString(EncodedData, 1250, 4);
        }

        /// <summary>
        /// Covers bytes 1234 to 1237, between GetStringAt1226 and GetStringAt1238.
        /// </summary>
        internal static string GetStringAt1234()
        {
            return TextEncoding.GetString(EncodedData, 1234, 4);
        }

        internal static string GetStringAt1218()
        {
            return TextEncoding.GetString(EncodedData, 1218, 4);
        }

        internal static string GetStringAt880()
        {
            return TextEncoding.GetString(EncodedData, 880, 4);
        }

        internal static string GetStringAt872()
        {
            return TextEncoding.GetString(EncodedData, 872, 4);
        }

        internal static string GetStringAt864()
        {
            return TextEncoding.GetString(EncodedData, 864, 4);
        }

        internal static string GetStringAt856()
        {
            return TextEncoding.GetString(EncodedData, 856, 4);
        }

        internal static string GetStringAt848()
        {
            return TextEncoding.GetString(EncodedData, 848, 4);
        }

        internal static string GetStringAt840()
        {
            return TextEncoding.GetString(EncodedData, 840, 4);
        }

        internal static string GetStringAt832()
        {
            return TextEncoding.GetString(EncodedData, 832, 4);
        }

        internal static string GetStringAt824()
        {
            return TextEncoding.GetString(EncodedData, 824, 4);
        }

        internal static string GetStringAt816()
        {
            return TextEncoding.GetString(EncodedData, 816, 4);
        }

        internal static string GetStringAt808()
        {
            return TextEncoding.GetString(EncodedData, 808, 4);
        }

        internal static string GetStringAt800()
        {
            return TextEncoding.GetString(EncodedData, 800, 4);
        }

        internal static string GetStringAt792()
        {
            return TextEncoding.GetString(EncodedData, 792, 4);
        }

        /// <summary>
        /// Its 16 bytes from 772 give 8 characters and end at 788, where the long run of 4-byte
        /// slices begins.
        /// </summary>
        internal static string GetStringAt772()
        {
            return TextEncoding.GetString(EncodedData, 772, 16);
        }

        internal static string GetStringAt1400()
        {
            return TextEncoding.GetString(EncodedData, 1400, 2);
        }

        /// <summary>
        /// Covers bytes 334 to 343. GetStringAt332 comes before it and GetStringAt344 after.
        /// </summary>
        internal static string GetStringAt334()
        {
            return TextEncoding.GetString(EncodedData, 334, 10);
        }

        /// <summary>
        /// Its 56 bytes give 28 characters, from 88 to 144, with the 4-byte slices of GetStringAt84
        /// and GetStringAt144 on either side. Each call decodes again, since nothing is cached.
        /// </summary>
        internal static string GetStringAt88()
        {
            return TextEncoding.GetString(EncodedData, 88, 56);
        }

        /// <summary>
        /// This is the same size as GetStringAt88: 28 characters from 180 to 236, right after the
        /// two one-character slices at 176 and 178.
        /// </summary>
        internal static string GetStringAt180()
        {
            return TextEncoding.GetString(EncodedData, 180, 56);
        }

        /// <summary>
        /// Covers bytes 358 to 369, six characters between GetStringAt356 and GetStringAt370.
        /// </summary>
        internal static string GetStringAt358()
        {
            return TextEncoding.GetString(EncodedData, 358, 12);
        }

        /// <summary>
        /// Covers bytes 1238 to 1245, between GetStringAt1234 and GetStringAt1246.
        /// </summary>
        internal static string GetStringAt1238()
        {
            return TextEncoding.GetString(EncodedData, 1238, 8);
        }

        internal static string GetStringAt514()
        {
            return TextEncoding.GetString(EncodedData, 514, 8);
        }

        /// <summary>
        /// Covers bytes 488 to 497, between the single characters at 486 and 498.
        /// </summary>
        internal static string GetStringAt488()
        {
            return TextEncoding.GetString(EncodedData, 488, 10);
        }

        /// <summary>
        /// Covers bytes 458 to 467, between GetStringAt454 and GetStringAt468.
        /// </summary>
        internal static string GetStringAt458()
        {
            return TextEncoding.GetString(EncodedData, 458, 10);
        }

        internal static string GetStringAt432()
        {
            return TextEncoding.GetString(EncodedData, 432, 8);
        }

        internal static string GetStringAt408()
        {
            return TextEncoding.GetString(EncodedData, 408, 8);
        }

        /// <summary>
        /// Covers bytes 382 to 389, four characters ending where GetStringAt390 starts.
        /// </summary>
        internal static string GetStringAt382()
        {
            return TextEncoding.GetString(EncodedData, 382, 8);
        }

        /// <summary>
        /// Its 34 bytes from 14 give 17 characters and end at 48, where GetStringAt48 begins. With
        /// GetStringAt0 and GetStringAt10, this covers the first 48 bytes.
        /// </summary>
        internal static string GetStringAt14()
        {
            return TextEncoding.GetString(EncodedData, 14, 34);
        }

        /// <summary>
        /// Its 30 bytes give 15 characters, from 630 to 660, filling the span between
        /// GetStringAt626 and GetStringAt660.
        /// </summary>
        internal static string GetStringAt630()
        {
            return TextEncoding.GetString(EncodedData, 630, 30);
        }

        /// <summary>
        /// Its 20 bytes give 10 characters, from 558 up to 578, where the one-character
        /// GetStringAt578 takes over.
        /// </summary>
        internal static string GetStringAt558()
        {
            return TextEncoding.GetString(EncodedData, 558, 20);
        }
    }
}
