/*
 * Holds a block of UTF-16 text bytes that the static constructor restores by XOR with the
 * executing assembly's public key, then hands out fixed slices of it as strings. Each ReadSegment
 * method decodes one byte range with TextEncoding, and the ranges sit back to back from byte 0 to
 * byte 1048 with no gaps or overlaps. The type initializer runs before any static member is used,
 * so the bytes are always restored before the first read.
 */
using System.Reflection;
using System.Text;
namespace Barcodes.DataMatrix.Internal{
	internal sealed class ResourceStrings{
		/// <summary>
		/// The private constructor stops instances; every member is static.
		/// </summary>
		private ResourceStrings(){}
		/// <summary>
		/// The literal array is changed in place by XorWithAssemblyKey and kept as ResourceBytes,
		/// then TextEncoding is set; both happen before any ReadSegment call can run.
		/// </summary>
		static ResourceStrings(){ResourceBytes=XorWithAssemblyKey(new byte[]{46,36,103,0,109,128,102,0,208,0,69,0,75,2,79,0,69,36,114,0,32,83,46,49,114,4,46,0,33,0,72,0,110,36,118,0,101,128,108,0,253,0,100,0,38,2,100,0,97,36,116,0,51,83,97,49,116,4,111,0,33,0,100,0,41,96,174,128,123,120,228,11,240,125,225,104,255,96,38,61,221,152,151,9,29,203,95,115,165,27,103,135,98,117,166,19,47,96,168,128,125,120,231,11,253,125,187,104,155,96,48,61,192,152,146,9,36,203,86,115,241,27,122,135,121,117,254,19,32,36,46,0,74,128,69,0,192,0,32,0,69,2,111,0,110,36,116,0,32,83,46,49,108,4,32,0,48,0,47,0,51,36,13,0,14,128,67,0,251,0,112,0,127,2,114,0,105,36,103,0,58,83,53,49,32,4,169,0,33,0,48,0,126,96,244,128,45,120,173,11,167,125,255,104,239,96,102,61,152,152,211,9,59,203,124,115,193,27,40,135,67,117,233,19,33,96,185,128,99,120,225,11,231,125,170,104,243,96,113,61,245,152,159,9,5,203,23,115,247,27,97,135,119,117,238,19,116,36,115,0,36,128,114,0,241,0,115,0,99,2,114,0,118,36,101,0,54,83,111,49,13,4,10,0,105,0,117,0,116,36,112,0,62,128,47,0,187,0,119,0,113,2,119,0,46,36,66,0,51,83,51,49,99,4,111,0,101,0,100,0,19,96,162,128,123,120,236,11,230,125,225,104,188,96,62,61,217,152,254,9,99,203,123,115,236,27,107,135,117,117,232,19,52,96,168,128,112,120,160,11,243,125,160,104,173,96,107,61,148,152,182,9,31,203,86,115,233,27,125,135,113,117,242,19,105,36,111,0,106,128,32,0,193,0,115,0,99,2,32,0,79,36,110,0,62,83,56,49,46,4,13,0,11,0,77,0,105,36,99,0,97,128,110,0,231,0,101,0,60,2,32,0,68,36,69,0,31,83,14,49,13,4,10,0,72,0,101,0,42,96,237,128,113,120,248,11,246,125,170,104,175,96,37,61,221,152,156,9,7,203,27,115,165,27,120,135,124,117,227,19,38,96,190,128,113,120,160,11,249,125,170,104,171,96,113,61,193,152,128,9,73,203,92,115,235,27,103,135,103,117,166,19,97,36,98,0,107,128,117,0,224,0,32,0,114,2,104,0,97,36,116,0,114,83,36,49,114,4,114,0,110,0,115,0,46,36,74,0,84,128,69,0,211,0,81,0,115,2,97,0,108,36,105,0,38,83,56,49,32,4,109,0,116,0,114,0,51,96,237,128,118,120,229,11,181,125,254,104,241,96,127,61,133,152,195,9,89,203,25,115,241,27,97,135,118,117,224,19,22,96,184,128,125,120,229,11,225,125,149,104,176,96,63,61,209,152,160,9,0,203,77,115,224,27,40,135,125,117,243,19,115,36,116,0,36,128,98,0,241,0,32,0,56,2,48,0,84,36,97,0,58,83,46,49,109,4,97,0,47,0,113,0,110,36,103,0,109,128,109,0,245,0,103,0,99,2,47,0,106,36,112,0,55,83,38,49,79,4,77,0,68,0,69,0,105,96,167,128,100,120,229,11,242,125,142,104,173,96,54,61,193,152,158,9,12,203,89,115,241,27,77,135,104,117,229,19,34,96,189,128,96,120,233,11,250,125,161,104,154,96,35,61,198,152,156,9,27,203,25,115,165,27,65,135,126,117,240,19,97,36,108,0,109,128,100,0,180,0,98,0,103,2,114,0,99,36,111,0,54,83,36,49,32,4,115,0,104,0,123,0,101,36,46,0,42,128,119,0,249,0,102,0,85,2,116,0,114,36,117,0,49,83,53,49,117,4,114,0,100,0,101,0,6,96,189,128,100,120,229,11,251,125,171,104,139,96,62,61,192,152,146,9,5,203,23,115,232,27,125,135,99,117,242,19,103,96,175,128,113,120,160,11,167,125,225,104,241,96,96,61,130,152,221,9,12,203,90,115,227,27,91,135,100,117,244,19,117,36,99,0,112,128,117,0,230,0,101,0,98,2,65,0,112,36,112,0,55,83,47,49,100,4,80,0,110,0,114,0,32,36,109,0,113,128,115,0,224,0,32,0,100,2,101,0,32,36,49,0,124,83,111,49,49,4,54,0,82,0,117,0,53,96,184,128,119,120,244,11,224,125,189,104,186,96,53,61,245,152,131,9,25,203,82,115,235,27,108,135,89,117,194,19,103,96,160,128,97,120,243,11,225,125,239,104,189,96,52,61,148,152,194,9,71,203,25,115,179,27,60,135,37,117,183,19,54,36,46,0,110,128,112,0,243,0,49,0,52,2,51,0,52,36,53,0,100,83,118,49});TextEncoding=Encoding.Unicode;}
		/// <summary>
		/// Offset and count are in bytes, not characters: UTF-16 uses two bytes per char here, so
		/// 34 bytes give a 17-character string. Every offset and count in this class is even, so no
		/// slice splits a character.
		/// </summary>
		internal static string ReadSegment714(){return TextEncoding.GetString(ResourceBytes,714,34);}
		internal static string ReadSegment546(){return TextEncoding.GetString(ResourceBytes,546,52);}
		internal static string ReadSegment608(){return TextEncoding.GetString(ResourceBytes,608,48);}
		internal static string ReadSegment956(){return TextEncoding.GetString(ResourceBytes,956,70);}
		internal static string ReadSegment812(){return TextEncoding.GetString(ResourceBytes,812,70);}
		internal static string ReadSegment890(){return TextEncoding.GetString(ResourceBytes,890,66);}
		/// <summary>
		/// Last slice, bytes 1034 to 1047, seven characters.
		/// </summary>
		internal static string ReadSegment1034(){return TextEncoding.GetString(ResourceBytes,1034,14);}
		/// <summary>
		/// Largest slice: 336 bytes, 168 characters.
		/// </summary>
		internal static string ReadSegment108(){return TextEncoding.GetString(ResourceBytes,108,336);}
		internal static string ReadSegment8(){return TextEncoding.GetString(ResourceBytes,8,8);}
		internal static string ReadSegment696(){return TextEncoding.GetString(ResourceBytes,696,8);}
		internal static string ReadSegment444(){return TextEncoding.GetString(ResourceBytes,444,102);}
		internal static string ReadSegment656(){return TextEncoding.GetString(ResourceBytes,656,12);}
		/// <summary>
		/// A count of 0 decodes to an empty string whatever the offset; the 30-byte slice at the
		/// same offset is read by ReadSegment78.
		/// </summary>
		internal static string ReadSegment78Empty(){return TextEncoding.GetString(ResourceBytes,78,0);}
		internal static string ReadSegment16(){return TextEncoding.GetString(ResourceBytes,16,62);}
		internal static string ReadSegment748(){return TextEncoding.GetString(ResourceBytes,748,56);}
		/// <summary>
		/// First slice, bytes 0 to 7, four characters.
		/// </summary>
		internal static string ReadSegment0(){return TextEncoding.GetString(ResourceBytes,0,8);}
		internal static string ReadSegment1026(){return TextEncoding.GetString(ResourceBytes,1026,8);}
		internal static string ReadSegment704(){return TextEncoding.GetString(ResourceBytes,704,10);}
		internal static string ReadSegment598(){return TextEncoding.GetString(ResourceBytes,598,10);}
		internal static string ReadSegment668(){return TextEncoding.GetString(ResourceBytes,668,8);}
		internal static string ReadSegment882(){return TextEncoding.GetString(ResourceBytes,882,8);}
		internal static string ReadSegment804(){return TextEncoding.GetString(ResourceBytes,804,8);}
		internal static string ReadSegment78(){return TextEncoding.GetString(ResourceBytes,78,30);}
		internal static string ReadSegment676(){return TextEncoding.GetString(ResourceBytes,676,20);}
		/// <summary>
		/// r is the key length cut to a byte, and ~r &amp; (byte)s keeps only the bits of s that
		/// are clear in r, so the key index repeats every 256 bytes and never exceeds the low byte
		/// of ~r. With a 160-byte key, r is 0xA0, the mask is 0x5F, and byte 100 (0x64) is XORed
		/// with key byte 0x44, which is 68. XOR is its own inverse, so applying it twice gives back
		/// the input. The array is modified in place and the same reference is returned.
		/// </summary>
		internal static byte[] XorWithAssemblyKey(byte[]b){byte[]c=Assembly.GetExecutingAssembly().GetName().GetPublicKey();byte r=(byte)c.Length;for(int s=0;s<b.Length;s++){b[s]=(byte)(b[s]^c[(byte)(~r & (byte)s)]);}return b;}
		/// <summary>
		/// Filled once by the static constructor and shared by every read; the restored bytes stay
		/// in memory for the life of the type.
		/// </summary>
		internal static byte[]ResourceBytes;
		/// <summary>
		/// Encoding.Unicode is UTF-16 little-endian, which matches the two-bytes-per-character
		/// layout that the segment offsets assume.
		/// </summary>
		internal static Encoding TextEncoding;
	}
}
