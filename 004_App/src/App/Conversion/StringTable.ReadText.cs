/*
 * Returns fixed pieces of text, each decoded on demand from one shared byte array. Every method
 * here makes a single call to textEncoding.GetString with a hard-coded start offset and byte count
 * into encodedBytes, so none takes arguments or keeps state of its own. Slices may start at the
 * same offset, nest inside a longer slice, or sit end to end, so one stored run of bytes can back
 * several results. Nothing is cached, so each call decodes again. Both shared static fields must
 * be set before any method here runs.
 */
namespace App.Conversion
{
    internal sealed partial class StringTable
    {
        /// <summary>
        /// Decodes the 24 bytes at offsets 8234 through 8257 of encodedBytes. The third GetString
        /// argument is a count, not an end index, so 8234 + 24 = 8258 is the first byte left out.
        /// </summary>
        internal static string ReadText8234Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8234, 24);
        }

        /// <summary>
        /// Reads 16122 through 16145. If encodedBytes holds fewer than 16146 bytes, GetString
        /// throws ArgumentOutOfRangeException rather than returning a shorter string, so the array
        /// length bounds every offset-plus-count used here.
        /// </summary>
        internal static string ReadText16122Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16122, 24);
        }

        /// <summary>
        /// The 24-byte reads at 21518, 21418, 21178, 20988, 20940, 20712 and 20522 appear in
        /// falling offset order, but no code depends on that order. Each call is independent and
        /// may run in any sequence or on any thread, since it only reads the shared fields.
        /// </summary>
        internal static string ReadText21518Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21518, 24);
        }

        internal static string ReadText21418Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21418, 24);
        }

        internal static string ReadText21178Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21178, 24);
        }

        /// <summary>
        /// Covers 20988 through 21011 and ends one byte before ReadText21012Len48 begins, so the
        /// two slices touch without overlapping.
        /// </summary>
        internal static string ReadText20988Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20988, 24);
        }

        internal static string ReadText20940Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20940, 24);
        }

        /// <summary>
        /// Starts where ReadText20684Len28 stops (20684 + 28 = 20712), so the two together decode
        /// the unbroken run 20684 to 20735, split at 20712.
        /// </summary>
        internal static string ReadText20712Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20712, 24);
        }

        /// <summary>
        /// Starts exactly where ReadText20478Len44 stops (20478 + 44 = 20522), and
        /// ReadText20546Len14 starts where this one stops (20522 + 24 = 20546). These three reads
        /// cover one unbroken run from 20478 to 20559, so moving any boundary shifts its
        /// neighbours' contents.
        /// </summary>
        internal static string ReadText20522Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20522, 24);
        }

        /// <summary>
        /// The count is in bytes, so the number of characters in the result depends on
        /// textEncoding. With a two-byte-per-character encoding these 16 bytes would give 8
        /// characters; with a one-byte encoding, 16.
        /// </summary>
        internal static string ReadText20102Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20102, 16);
        }

        /// <summary>
        /// Begins right after ReadText19976Len6 (19976 + 6 = 19982). Decoding the two back to back
        /// covers 19976 through 19999 with no overlap.
        /// </summary>
        internal static string ReadText19982Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19982, 18);
        }

        /// <summary>
        /// Ends at 19939, and ReadText19940Len22 picks up at 19940, so these two slices sit end to
        /// end across 19922 to 19961.
        /// </summary>
        internal static string ReadText19922Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19922, 18);
        }

        /// <summary>
        /// Offsets are absolute positions in encodedBytes, not relative to any other entry. This
        /// one covers 2134 through 2153 whatever other reads return.
        /// </summary>
        internal static string ReadText2134Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2134, 20);
        }

        /// <summary>
        /// Follows ReadText19640Len4 directly (19640 + 4 = 19644) and is followed by
        /// ReadText19650Len30 (19644 + 6 = 19650). Offsets 19640 to 19679 are thus covered by three
        /// adjacent slices, and ReadText19630Len10 extends the chain back to 19630.
        /// </summary>
        internal static string ReadText19644Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19644, 6);
        }

        internal static string ReadText11460Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11460, 8);
        }

        /// <summary>
        /// One of the longer reads: 64 bytes, offsets 17942 to 18005. It ends one byte before
        /// ReadText18006Len24, which in turn ends at 18029, right before ReadText18030Len20.
        /// </summary>
        internal static string ReadText17942Len64()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17942, 64);
        }

        /// <summary>
        /// A two-byte slice, 240 and 241. Two bytes is the smallest count in this file, shared with
        /// the reads at 52, 112, 2360, 14282, 19640 and 21060.
        /// </summary>
        internal static string ReadText240Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 240, 2);
        }

        /// <summary>
        /// Reads 12806 through 12815. Because the result is built fresh on each call, callers
        /// comparing it must use string equality rather than reference equality.
        /// </summary>
        internal static string ReadText12806Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12806, 10);
        }

        internal static string ReadText7726Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7726, 12);
        }

        internal static string ReadText12476Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12476, 12);
        }

        internal static string ReadText12386Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12386, 14);
        }

        internal static string ReadText12254Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12254, 14);
        }

        internal static string ReadText11846Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11846, 12);
        }

        internal static string ReadText11736Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11736, 12);
        }

        internal static string ReadText16894Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16894, 14);
        }

        internal static string ReadText11614Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11614, 14);
        }

        internal static string ReadText11036Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11036, 12);
        }

        internal static string ReadText10918Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10918, 12);
        }

        internal static string ReadText10874Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10874, 14);
        }

        internal static string ReadText10702Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10702, 14);
        }

        internal static string ReadText10282Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10282, 12);
        }

        internal static string ReadText10218Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10218, 12);
        }

        internal static string ReadText10148Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10148, 14);
        }

        internal static string ReadText9970Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9970, 14);
        }

        /// <summary>
        /// Starts where ReadText9524Len40 stops (9524 + 40 = 9564) and ends at 9575, so the two
        /// decode 9524 to 9575 as two consecutive pieces.
        /// </summary>
        internal static string ReadText9564Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9564, 12);
        }

        internal static string ReadText9476Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9476, 12);
        }

        internal static string ReadText9388Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9388, 14);
        }

        /// <summary>
        /// Begins right after ReadText9246Len18, which ends at 9263, so 9246 to 9277 is split
        /// between these two methods at 9264.
        /// </summary>
        internal static string ReadText9264Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9264, 14);
        }

        internal static string ReadText8720Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8720, 12);
        }

        /// <summary>
        /// Reads 22444 to 22455. Its position among reads near offset 8000 says nothing about where
        /// its bytes lie in the array.
        /// </summary>
        internal static string ReadText22444Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 22444, 12);
        }

        internal static string ReadText8554Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8554, 14);
        }

        internal static string ReadText8508Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8508, 14);
        }

        internal static string ReadText7914Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7914, 8);
        }

        internal static string ReadText7864Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7864, 8);
        }

        internal static string ReadText7810Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7810, 10);
        }

        internal static string ReadText7784Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7784, 10);
        }

        internal static string ReadText7702Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7702, 8);
        }

        internal static string ReadText7668Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7668, 8);
        }

        internal static string ReadText7604Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7604, 10);
        }

        /// <summary>
        /// Covers 7572 to 7581. ReadText7582Len22 begins at 7582 and ReadText7604Len10 at 7582 + 22
        /// = 7604, so 7572 to 7613 is one chain of three adjacent slices.
        /// </summary>
        internal static string ReadText7572Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7572, 10);
        }

        /// <summary>
        /// ReadText7218Len8 and ReadText7218Len12 start at the same offset; this one decodes 7218
        /// to 7225, the first 8 of the 12 bytes the other reads (7218 to 7229). Editing those 8
        /// bytes changes both results.
        /// </summary>
        internal static string ReadText7218Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7218, 8);
        }

        /// <summary>
        /// Shares its 8 bytes, 7064 to 7071, with the first part of ReadText7064Len12, which goes
        /// on to 7075.
        /// </summary>
        internal static string ReadText7064Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7064, 8);
        }

        /// <summary>
        /// The 12-byte companion of ReadText7218Len8. Whether that shorter result is a prefix of
        /// this one depends on textEncoding ending a character exactly at byte 7226.
        /// </summary>
        internal static string ReadText7218Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7218, 12);
        }

        internal static string ReadText7064Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7064, 12);
        }

        internal static string ReadText6942Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6942, 14);
        }

        internal static string ReadText6784Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6784, 14);
        }

        internal static string ReadText6730Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6730, 14);
        }

        internal static string ReadText6664Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6664, 14);
        }

        internal static string ReadText6560Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6560, 12);
        }

        internal static string ReadText6484Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6484, 12);
        }

        /// <summary>
        /// Begins right after ReadText6308Len30, which ends at 6337, so the two cover 6308 to 6351
        /// with a split at 6338.
        /// </summary>
        internal static string ReadText6338Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6338, 14);
        }

        /// <summary>
        /// Reads 6226 to 6239 and directly follows ReadText6218Len8 (6218 + 8 = 6226).
        /// </summary>
        internal static string ReadText6226Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6226, 14);
        }

        /// <summary>
        /// Follows ReadText6108Len30 without a gap (6108 + 30 = 6138) and ends at 6151.
        /// </summary>
        internal static string ReadText6138Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6138, 14);
        }

        internal static string ReadText6070Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6070, 14);
        }

        /// <summary>
        /// Its first four bytes, 5938 to 5941, are also exactly what ReadText5938Len4 decodes, so
        /// the two results share a leading run of bytes.
        /// </summary>
        internal static string ReadText5938Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5938, 12);
        }

        /// <summary>
        /// Starts where ReadText5794Len20 stops (5794 + 20 = 5814); together they span 5794 to
        /// 5825.
        /// </summary>
        internal static string ReadText5814Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5814, 12);
        }

        internal static string ReadText5678Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5678, 20);
        }

        internal static string ReadText19270Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19270, 6);
        }

        internal static string ReadText19222Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19222, 6);
        }

        internal static string ReadText19338Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19338, 6);
        }

        internal static string ReadText7840Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7840, 12);
        }

        internal static string ReadText7710Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7710, 12);
        }

        /// <summary>
        /// Ends at 19221, directly before ReadText19222Len6, so the two decode 19210 to 19227 as
        /// consecutive pieces.
        /// </summary>
        internal static string ReadText19210Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19210, 12);
        }

        internal static string ReadText20628Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20628, 14);
        }

        /// <summary>
        /// The four 14-byte reads at 14502, 14440, 14340 and 14224 each have an 18-byte twin at the
        /// same offset further down. Every pair shares its first 14 bytes, so editing those bytes
        /// affects both members of a pair.
        /// </summary>
        internal static string ReadText14502Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14502, 14);
        }

        internal static string ReadText14440Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14440, 14);
        }

        internal static string ReadText18574Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18574, 20);
        }

        internal static string ReadText18486Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18486, 20);
        }

        internal static string ReadText18404Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18404, 20);
        }

        internal static string ReadText18276Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18276, 20);
        }

        /// <summary>
        /// Reads 18168 to 18191. Like every method here, it has no parameters, so the slice can
        /// only change by editing the offset and count in this line.
        /// </summary>
        internal static string ReadText18168Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18168, 24);
        }

        internal static string ReadText18006Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18006, 24);
        }

        /// <summary>
        /// Reads 17822 to 17835. Its range does not meet ReadText17790Len18, which ends at 17807.
        /// </summary>
        internal static string ReadText17822Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17822, 14);
        }

        internal static string ReadText17790Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17790, 18);
        }

        internal static string ReadText14662Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14662, 12);
        }

        /// <summary>
        /// Three methods start at 3212 with counts 4, 12 and 16, ending at 3215, 3223 and 3227.
        /// Each shorter slice is the head of each longer one, so bytes 3212 to 3215 feed all three
        /// results.
        /// </summary>
        internal static string ReadText3212Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3212, 12);
        }

        internal static string ReadText16334Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16334, 12);
        }

        internal static string ReadText16250Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16250, 14);
        }

        internal static string ReadText14340Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14340, 14);
        }

        internal static string ReadText14224Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14224, 14);
        }

        /// <summary>
        /// Covers 15686 to 15705; ReadText15706Len20 starts at the next byte, giving a 40-byte run
        /// split evenly between two methods.
        /// </summary>
        internal static string ReadText15686Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15686, 20);
        }

        internal static string ReadText15566Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15566, 20);
        }

        internal static string ReadText15400Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15400, 20);
        }

        /// <summary>
        /// Ends at 15315, and ReadText15316Len8 begins at 15316, so the two decode 15296 to 15323
        /// end to end.
        /// </summary>
        internal static string ReadText15296Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15296, 20);
        }

        internal static string ReadText15220Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15220, 24);
        }

        internal static string ReadText15076Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15076, 24);
        }

        internal static string ReadText14858Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14858, 14);
        }

        internal static string ReadText14812Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14812, 18);
        }

        internal static string ReadText3212Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3212, 16);
        }

        /// <summary>
        /// Reads 14502 to 14519, four bytes past the end of ReadText14502Len14 at the same offset.
        /// </summary>
        internal static string ReadText14502Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14502, 18);
        }

        /// <summary>
        /// Ends at 14457, and ReadText14458Len12 begins at 14458. The 14-byte twin at 14440 stops
        /// four bytes short of that boundary.
        /// </summary>
        internal static string ReadText14440Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14440, 18);
        }

        /// <summary>
        /// Reads 14340 to 14357, and ReadText14358Len12 takes up at 14358, so these two slices are
        /// adjacent.
        /// </summary>
        internal static string ReadText14340Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14340, 18);
        }

        internal static string ReadText14224Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14224, 18);
        }

        internal static string ReadText14040Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14040, 16);
        }

        internal static string ReadText13954Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13954, 16);
        }

        /// <summary>
        /// The shortest of the three slices starting at 3212: four bytes, 3212 to 3215.
        /// </summary>
        internal static string ReadText3212Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3212, 4);
        }

        /// <summary>
        /// Decodes 5938 to 5941, the leading four bytes of ReadText5938Len12.
        /// </summary>
        internal static string ReadText5938Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5938, 4);
        }

        /// <summary>
        /// Follows ReadText13726Len4 (13726 + 4 = 13730) and reads through 13745.
        /// </summary>
        internal static string ReadText13730Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13730, 16);
        }

        /// <summary>
        /// Reads 13600 to 13615, and ReadText13616Len8 begins at the next byte.
        /// </summary>
        internal static string ReadText13600Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13600, 16);
        }

        internal static string ReadText112Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 112, 2);
        }

        /// <summary>
        /// Begins where ReadText13418Len24 ends (13418 + 24 = 13442), so the two cover 13418 to
        /// 13459 as consecutive pieces.
        /// </summary>
        internal static string ReadText13442Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13442, 18);
        }

        internal static string ReadText13390Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13390, 20);
        }

        internal static string ReadText13240Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13240, 26);
        }

        internal static string ReadText13040Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13040, 26);
        }

        internal static string ReadText12876Len22()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12876, 22);
        }

        internal static string ReadText19546Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19546, 6);
        }

        /// <summary>
        /// Ends at 19639, just before ReadText19640Len4, which starts the run of adjacent slices
        /// through 19679.
        /// </summary>
        internal static string ReadText19630Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19630, 10);
        }

        internal static string ReadText19574Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19574, 6);
        }

        internal static string ReadText19846Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19846, 10);
        }

        internal static string ReadText7518Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7518, 14);
        }

        internal static string ReadText19976Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19976, 6);
        }

        /// <summary>
        /// Covers 19940 to 19961, the bytes right after ReadText19922Len18.
        /// </summary>
        internal static string ReadText19940Len22()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19940, 22);
        }

        internal static string ReadText20546Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20546, 14);
        }

        internal static string ReadText20154Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20154, 26);
        }

        internal static string ReadText21638Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21638, 8);
        }

        internal static string ReadText21610Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21610, 16);
        }

        internal static string ReadText2360Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2360, 2);
        }

        internal static string ReadText21692Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21692, 4);
        }

        /// <summary>
        /// ReadText19640Len4 and ReadText19640Len2 share offset 19640. The two-byte slice decodes
        /// only the first half of these four bytes, so the shorter result comes from the start of
        /// this one's input.
        /// </summary>
        internal static string ReadText19640Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19640, 4);
        }

        internal static string ReadText19640Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19640, 2);
        }

        /// <summary>
        /// Reads 38 bytes, 21788 to 21825. An odd boundary inside a multi-byte character would be
        /// decoded by the encoding's fallback rather than raise an error under the default Encoding
        /// settings.
        /// </summary>
        internal static string ReadText21788Len38()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21788, 38);
        }

        internal static string ReadText22888Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 22888, 26);
        }

        internal static string ReadText22642Len44()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 22642, 44);
        }

        internal static string ReadText22366Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 22366, 30);
        }

        internal static string ReadText22118Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 22118, 30);
        }

        internal static string ReadText21924Len42()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21924, 42);
        }

        internal static string ReadText23156Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 23156, 8);
        }

        internal static string ReadText23062Len44()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 23062, 44);
        }

        /// <summary>
        /// Reads 23360 to 23385, the highest end offset in this file. For this call to succeed,
        /// encodedBytes must hold at least 23386 bytes.
        /// </summary>
        internal static string ReadText23360Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 23360, 26);
        }

        internal static string ReadText12326Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12326, 8);
        }

        internal static string ReadText52Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 52, 2);
        }

        /// <summary>
        /// Covers 732 to 747 and fully contains ReadText734Len4 (734 to 737), so those four bytes
        /// feed both results.
        /// </summary>
        internal static string ReadText732Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 732, 16);
        }

        /// <summary>
        /// Spans 524 to 593 and contains ReadText576Len4 (576 to 579) in its middle.
        /// </summary>
        internal static string ReadText524Len70()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 524, 70);
        }

        /// <summary>
        /// Starts at index 0, the very beginning of encodedBytes, and reads the first 16 bytes.
        /// </summary>
        internal static string ReadText0Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 0, 16);
        }

        /// <summary>
        /// Reads 11960 to 12005; ReadText12006Len12 continues at 12006, so the two cover 11960 to
        /// 12017 with no gap.
        /// </summary>
        internal static string ReadText11960Len46()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11960, 46);
        }

        /// <summary>
        /// Ends at 1007, and ReadText1008Len10 continues at 1008, so 990 to 1017 is covered by two
        /// adjacent slices.
        /// </summary>
        internal static string ReadText990Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 990, 18);
        }

        internal static string ReadText1550Len46()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 1550, 46);
        }

        internal static string ReadText2310Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2310, 14);
        }

        /// <summary>
        /// Reads 48 bytes, 2582 to 2629, one of the larger slices. Its cost grows with the count
        /// because the whole slice is decoded on every call.
        /// </summary>
        internal static string ReadText2582Len48()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2582, 48);
        }

        internal static string ReadText16712Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16712, 10);
        }

        internal static string ReadText17490Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17490, 10);
        }

        /// <summary>
        /// The seven four-byte reads at 10834, 10498, 7476, 7202, 12770, 6834 and 4968 each decode
        /// two to four characters, depending on textEncoding, from their own small slice.
        /// </summary>
        internal static string ReadText10834Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10834, 4);
        }

        internal static string ReadText10498Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10498, 4);
        }

        internal static string ReadText7476Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7476, 4);
        }

        internal static string ReadText7202Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7202, 4);
        }

        internal static string ReadText12770Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12770, 4);
        }

        internal static string ReadText6834Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6834, 4);
        }

        internal static string ReadText4968Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4968, 4);
        }

        /// <summary>
        /// Reads 1136 to 1143, the last 8 of the 10 bytes ReadText1134Len10 decodes (1134 to 1143);
        /// both slices end on the same byte.
        /// </summary>
        internal static string ReadText1136Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 1136, 8);
        }

        internal static string ReadText18088Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18088, 8);
        }

        internal static string ReadText19650Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19650, 30);
        }

        internal static string ReadText12428Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12428, 30);
        }

        /// <summary>
        /// Covers 12234 to 12253, and ReadText12254Len14 begins at 12254, so the two sit end to
        /// end.
        /// </summary>
        internal static string ReadText12234Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12234, 20);
        }

        internal static string ReadText12084Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12084, 24);
        }

        internal static string ReadText12006Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 12006, 12);
        }

        /// <summary>
        /// Shares offset 11892 with ReadText11892Len4, whose four bytes are the first half of this
        /// one's eight.
        /// </summary>
        internal static string ReadText11892Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11892, 8);
        }

        /// <summary>
        /// ReadText8774Len26 and ReadText8774Len14 start together; the shorter covers 8774 to 8787
        /// and this one continues to 8799.
        /// </summary>
        internal static string ReadText8774Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8774, 26);
        }

        internal static string ReadText8774Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8774, 14);
        }

        /// <summary>
        /// Ends at 11613, and ReadText11614Len14 starts at 11614.
        /// </summary>
        internal static string ReadText11604Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11604, 10);
        }

        internal static string ReadText11528Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11528, 30);
        }

        internal static string ReadText5134Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5134, 12);
        }

        internal static string ReadText11274Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11274, 12);
        }

        /// <summary>
        /// Spans 11076 to 11163, and ReadText11164Len4 begins at the next byte, so the two give one
        /// 92-byte run split at 11164.
        /// </summary>
        internal static string ReadText11076Len88()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11076, 88);
        }

        /// <summary>
        /// Reads 94 bytes, 16156 to 16249, tied with ReadText10026Len94 for the largest count in
        /// this file. ReadText16250Len14 begins directly after it.
        /// </summary>
        internal static string ReadText16156Len94()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16156, 94);
        }

        internal static string ReadText15706Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15706, 20);
        }

        internal static string ReadText10438Len32()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10438, 32);
        }

        internal static string ReadText10070Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10070, 12);
        }

        /// <summary>
        /// Reads 14958 to 14983, the last 26 of the 32 bytes that ReadText14952Len32 (14952 to
        /// 14983) decodes; both end on the same byte.
        /// </summary>
        internal static string ReadText14958Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14958, 26);
        }

        internal static string ReadText14952Len32()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14952, 32);
        }

        internal static string ReadText576Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 576, 4);
        }

        internal static string ReadText10242Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10242, 12);
        }

        /// <summary>
        /// Reads 10214 to 10217, and ReadText10218Len12 starts at 10218.
        /// </summary>
        internal static string ReadText10214Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10214, 4);
        }

        internal static string ReadText19506Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19506, 8);
        }

        internal static string ReadText19450Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19450, 8);
        }

        internal static string ReadText19424Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19424, 8);
        }

        /// <summary>
        /// Covers 14578 to 14609, and ReadText14610Len4 begins at 14610.
        /// </summary>
        internal static string ReadText14578Len32()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14578, 32);
        }

        /// <summary>
        /// Spans 10026 to 10119 and contains ReadText10070Len12 (10070 to 10081).
        /// </summary>
        internal static string ReadText10026Len94()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 10026, 94);
        }

        internal static string ReadText9524Len40()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9524, 40);
        }

        internal static string ReadText9246Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9246, 18);
        }

        /// <summary>
        /// Reads 9118 to 9133; ReadText9128Len6 decodes its last six bytes, 9128 to 9133.
        /// </summary>
        internal static string ReadText9118Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9118, 16);
        }

        internal static string ReadText2236Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2236, 6);
        }

        internal static string ReadText11164Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11164, 4);
        }

        internal static string ReadText4532Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4532, 6);
        }

        internal static string ReadText7432Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7432, 4);
        }

        internal static string ReadText5096Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5096, 4);
        }

        internal static string ReadText696Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 696, 4);
        }

        /// <summary>
        /// Reads 80 bytes, 8932 to 9011, which does not reach ReadText9118Len16.
        /// </summary>
        internal static string ReadText8932Len80()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8932, 80);
        }

        internal static string ReadText8438Len36()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8438, 36);
        }

        internal static string ReadText6578Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6578, 6);
        }

        internal static string ReadText8130Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8130, 8);
        }

        internal static string ReadText8036Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8036, 8);
        }

        internal static string ReadText1890Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 1890, 4);
        }

        internal static string ReadText6364Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6364, 4);
        }

        /// <summary>
        /// ReadText792Len12 decodes 792 to 803, the first half of the 24 bytes ReadText792Len24
        /// reads (792 to 815).
        /// </summary>
        internal static string ReadText792Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 792, 12);
        }

        internal static string ReadText6308Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6308, 30);
        }

        internal static string ReadText6108Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6108, 30);
        }

        internal static string ReadText5794Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5794, 20);
        }

        internal static string ReadText16804Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16804, 14);
        }

        internal static string ReadText6252Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6252, 8);
        }

        internal static string ReadText5500Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5500, 8);
        }

        /// <summary>
        /// Reads 5492 to 5499, directly before ReadText5500Len8, so the two give 5492 to 5507.
        /// </summary>
        internal static string ReadText5492Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5492, 8);
        }

        internal static string ReadText5458Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5458, 8);
        }

        internal static string ReadText13556Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13556, 8);
        }

        internal static string ReadText5378Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5378, 8);
        }

        internal static string ReadText5322Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5322, 8);
        }

        internal static string ReadText18840Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18840, 8);
        }

        internal static string ReadText20820Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20820, 10);
        }

        internal static string ReadText6218Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 6218, 8);
        }

        /// <summary>
        /// Covers 4980 to 4991 and contains ReadText4984Len4 (4984 to 4987).
        /// </summary>
        internal static string ReadText4980Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4980, 12);
        }

        internal static string ReadText4876Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4876, 18);
        }

        internal static string ReadText4766Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4766, 20);
        }

        internal static string ReadText5734Len42()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5734, 42);
        }

        internal static string ReadText92Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 92, 8);
        }

        internal static string ReadText4218Len54()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4218, 54);
        }

        internal static string ReadText3824Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3824, 20);
        }

        internal static string ReadText13916Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13916, 4);
        }

        internal static string ReadText3376Len26()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3376, 26);
        }

        internal static string ReadText3074Len28()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3074, 28);
        }

        /// <summary>
        /// Reads 2748 to 2777. ReadText2748Len16 (2748 to 2763) and ReadText2764Len14 (2764 to
        /// 2777) split these 30 bytes exactly, 16 + 14 = 30, so both halves are also decoded on
        /// their own.
        /// </summary>
        internal static string ReadText2748Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2748, 30);
        }

        internal static string ReadText13418Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13418, 24);
        }

        internal static string ReadText13314Len30()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13314, 30);
        }

        internal static string ReadText20894Len28()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20894, 28);
        }

        internal static string ReadText13616Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13616, 8);
        }

        internal static string ReadText678Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 678, 8);
        }

        internal static string ReadText9128Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 9128, 6);
        }

        internal static string ReadText2764Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2764, 14);
        }

        /// <summary>
        /// Spans 11172 to 11247. ReadText11172Len18 decodes its first 18 bytes and
        /// ReadText11244Len4 its last four (11244 to 11247).
        /// </summary>
        internal static string ReadText11172Len76()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11172, 76);
        }

        internal static string ReadText11172Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11172, 18);
        }

        internal static string ReadText11244Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11244, 4);
        }

        internal static string ReadText15316Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15316, 8);
        }

        internal static string ReadText19728Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19728, 8);
        }

        internal static string ReadText8696Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8696, 4);
        }

        /// <summary>
        /// Reads 8692 to 8699; ReadText8696Len4 decodes the last four of these (8696 to 8699).
        /// </summary>
        internal static string ReadText8692Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 8692, 8);
        }

        internal static string ReadText3602Len14()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3602, 14);
        }

        internal static string ReadText14632Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14632, 4);
        }

        internal static string ReadText14610Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14610, 4);
        }

        internal static string ReadText14458Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14458, 12);
        }

        internal static string ReadText3684Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 3684, 4);
        }

        internal static string ReadText14358Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14358, 12);
        }

        internal static string ReadText14282Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14282, 2);
        }

        internal static string ReadText14248Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 14248, 16);
        }

        internal static string ReadText21060Len2()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21060, 2);
        }

        internal static string ReadText18944Len18()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18944, 18);
        }

        internal static string ReadText7582Len22()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 7582, 22);
        }

        internal static string ReadText16556Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 16556, 20);
        }

        internal static string ReadText13870Len22()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13870, 22);
        }

        internal static string ReadText5420Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5420, 10);
        }

        /// <summary>
        /// Starts where ReadText5096Len4 stops (5096 + 4 = 5100) and ends at 5105.
        /// </summary>
        internal static string ReadText5100Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5100, 6);
        }

        internal static string ReadText2748Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2748, 16);
        }

        internal static string ReadText792Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 792, 24);
        }

        internal static string ReadText2802Len58()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2802, 58);
        }

        internal static string ReadText17186Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17186, 16);
        }

        internal static string ReadText17022Len24()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17022, 24);
        }

        internal static string ReadText18030Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18030, 20);
        }

        internal static string ReadText17876Len20()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 17876, 20);
        }

        internal static string ReadText2454Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 2454, 10);
        }

        internal static string ReadText1134Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 1134, 10);
        }

        internal static string ReadText11892Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 11892, 4);
        }

        internal static string ReadText1008Len10()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 1008, 10);
        }

        internal static string ReadText13156Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13156, 6);
        }

        internal static string ReadText932Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 932, 8);
        }

        /// <summary>
        /// Reads 13154 to 13161, while ReadText13156Len6 reads 13156 to 13161, so both end on the
        /// same byte and share six of these eight.
        /// </summary>
        internal static string ReadText13154Len8()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13154, 8);
        }

        internal static string ReadText4984Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 4984, 4);
        }

        internal static string ReadText734Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 734, 4);
        }

        internal static string ReadText18778Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 18778, 16);
        }

        internal static string ReadText19064Len6()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 19064, 6);
        }

        internal static string ReadText20050Len28()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20050, 28);
        }

        internal static string ReadText20684Len28()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20684, 28);
        }

        internal static string ReadText20478Len44()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 20478, 44);
        }

        internal static string ReadText5952Len12()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 5952, 12);
        }

        /// <summary>
        /// Covers 21012 to 21059, and ReadText21060Len2 reads the two bytes right after it.
        /// </summary>
        internal static string ReadText21012Len48()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 21012, 48);
        }

        internal static string ReadText15838Len16()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 15838, 16);
        }

        /// <summary>
        /// Reads 13726 to 13729, the four bytes just before ReadText13730Len16.
        /// </summary>
        internal static string ReadText13726Len4()
        {
            return StringTable.textEncoding.GetString(StringTable.encodedBytes, 13726, 4);
        }
    }
}
