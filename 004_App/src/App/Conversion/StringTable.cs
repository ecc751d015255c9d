/*
 * Decodes fixed slices of one shared static byte block into strings, one slice per reader, for
 * callers elsewhere in the program. Each reader is a parameterless static method that passes its
 * own byte offset and byte count to Encoding.GetString on the shared UTF-16 encoding, so every
 * result depends only on those two numbers and on the block's content. Many ranges touch or
 * overlap, and several readers share an offset with a longer partner, so the shorter result is a
 * prefix of the longer one. Editing bytes inside one range can change the text of every reader
 * whose range covers those bytes. Readers with a count of zero return a zero-length string and
 * read nothing from the block.
 */
namespace App.Conversion {
	internal sealed partial class StringTable {
		// The block the readers decode and its encoding: a blank placeholder (zero bytes), as long as
		// the furthest reader needs. A reader whose name carries no offset reads an empty slice.
		private static readonly byte[] encodedBytes = new byte[23434];
		/// <summary>
		/// Encoding.Unicode is UTF-16 little-endian, so each character unit takes two bytes and a
		/// reader with a byte count n returns n/2 units; the counts used here are even for that
		/// reason. A slice that splits a surrogate pair, or ends inside one, decodes the lone half
		/// as U+FFFD under this encoding's default replacement behaviour rather than throwing.
		/// </summary>
		private static readonly System.Text.Encoding textEncoding = System.Text.Encoding.Unicode;
		/// <summary>
		/// GetString(bytes, index, count) treats index as a byte offset and count as a byte length,
		/// and throws ArgumentOutOfRangeException when index + count passes the array length. Here
		/// 19070 + 28 = 19098, well inside the 23434-byte block, giving 14 units. The range ends
		/// exactly where ReadTextAt19098Length20 begins, so the two are neighbours in the block.
		/// </summary>
		internal static string LookupText001() {
			return textEncoding.GetString(encodedBytes, 19070, 28);
		}
		/// <summary>
		/// Covers bytes 18888 to 18915 (14 units). Fragment18916Len16 starts at the next byte and
		/// ends at 18932, where LookupText351 starts, so these three readers form one unbroken run
		/// from 18888 to 18944.
		/// </summary>
		internal static string LookupText002() {
			return textEncoding.GetString(encodedBytes, 18888, 28);
		}
		internal static string LookupText003() {
			return textEncoding.GetString(encodedBytes, 18750, 28);
		}
		internal static string LookupText004() {
			return textEncoding.GetString(encodedBytes, 18618, 32);
		}
		internal static string LookupText005() {
			return textEncoding.GetString(encodedBytes, 18446, 28);
		}
		/// <summary>
		/// Covers 18308 to 18337. ReadTextAt18296Length12 ends at 18308 and LookupText253 starts at
		/// 18338, the byte just after this range, giving a run 18296 → 18308 → 18338 → 18366 across
		/// three readers.
		/// </summary>
		internal static string LookupText006() {
			return textEncoding.GetString(encodedBytes, 18308, 30);
		}
		internal static string LookupText007() {
			return textEncoding.GetString(encodedBytes, 18142, 26);
		}
		/// <summary>
		/// Covers 6172 to 6203 (16 units). LookupText261 (6152, 20 bytes) ends at 6172 and
		/// ReadTextAt6204Length14 starts at 6204, so this range sits between them.
		/// ReadTextAt6208Length6 reads from inside the 6204 range, not this one.
		/// </summary>
		internal static string LookupText008() {
			return textEncoding.GetString(encodedBytes, 6172, 32);
		}
		/// <summary>
		/// Covers 276 to 303. LookupText172 reads the first 10 of these bytes, so its 5 units are
		/// the start of this reader's 14. ReadTextAt282Length4 and Fragment290Len2 also fall
		/// inside, and LookupText385 starts at 304, the byte right after this range.
		/// </summary>
		internal static string LookupText009() {
			return textEncoding.GetString(encodedBytes, 276, 28);
		}
		/// <summary>
		/// Covers 17638 to 17667 (15 units). LookupText336 ends at 17638 and
		/// ReadTextAt17668Length26 begins at 17668, so three readers run back to back from 17622 to
		/// 17694.
		/// </summary>
		internal static string LookupText010() {
			return textEncoding.GetString(encodedBytes, 17638, 30);
		}
		/// <summary>
		/// Covers 17430 to 17455. It closes a run that starts at LookupText012 (17338): 17338 →
		/// 17362 → 17386 → 17398 → 17402 → 17426 → 17430, each step being the end of one reader and
		/// the start of the next.
		/// </summary>
		internal static string LookupText011() {
			return textEncoding.GetString(encodedBytes, 17430, 26);
		}
		internal static string LookupText012() {
			return textEncoding.GetString(encodedBytes, 17338, 24);
		}
		internal static string LookupText013() {
			return textEncoding.GetString(encodedBytes, 17206, 24);
		}
		internal static string LookupText014() {
			return textEncoding.GetString(encodedBytes, 16998, 24);
		}
		/// <summary>
		/// Covers 16842 to 16865. LookupText226 ends at 16842 and LookupText186 starts at 16866,
		/// then LookupText313 follows at 16882, so four readers tile 16818 to 16894 without gaps.
		/// </summary>
		internal static string LookupText015() {
			return textEncoding.GetString(encodedBytes, 16842, 24);
		}
		/// <summary>
		/// Covers 16672 to 16699 (14 units). It sits in a chain 16590 → 16614 → 16626 → 16648 →
		/// 16672 → 16700 → 16712, with ReadTextAt16648Length24 before it and LookupText315 after
		/// it.
		/// </summary>
		internal static string LookupText016() {
			return textEncoding.GetString(encodedBytes, 16672, 28);
		}
		internal static string LookupText017() {
			return textEncoding.GetString(encodedBytes, 16484, 24);
		}
		/// <summary>
		/// Covers 16384 to 16403. LookupText110 ends at 16384 and LookupText319 starts at 16404,
		/// part of a run of eight readers from 16378 to 16520 that ends with LookupText317.
		/// </summary>
		internal static string LookupText018() {
			return textEncoding.GetString(encodedBytes, 16384, 20);
		}
		/// <summary>
		/// Shares offset 16080 with LookupText020 but reads 16 bytes instead of 26, so its 8 units
		/// are the first 8 of that reader's 13. Changing the bytes from 16080 to 16095 changes both
		/// results.
		/// </summary>
		internal static string LookupText019() {
			return textEncoding.GetString(encodedBytes, 16080, 16);
		}
		/// <summary>
		/// Reads 26 bytes from 16080, ending at 16106, which is where Fragment16106Len16 begins.
		/// Bytes 16096 to 16105 belong only to this reader, not to LookupText019.
		/// </summary>
		internal static string LookupText020() {
			return textEncoding.GetString(encodedBytes, 16080, 26);
		}
		/// <summary>
		/// Covers 15910 to 15923. It ends a run 15854 → 15866 → 15874 → 15890 → 15898 → 15910,
		/// built from LookupText326, ReadTextAt15866Length8, Fragment15874Len16,
		/// ReadTextAt15890Length8 and LookupText325.
		/// </summary>
		internal static string LookupText021() {
			return textEncoding.GetString(encodedBytes, 15910, 14);
		}
		/// <summary>
		/// Shorter partner of LookupText023 at offset 15750: 16 bytes (8 units) against 26.
		/// ReadTextAt15738Length12 ends at 15750, just before this range.
		/// </summary>
		internal static string LookupText022() {
			return textEncoding.GetString(encodedBytes, 15750, 16);
		}
		/// <summary>
		/// Reads 15750 to 15775 (13 units); its first 8 units are those of LookupText022. The run
		/// LookupText328 → ReadTextAt15738Length12 → this reader covers 15726 to 15776 without a
		/// gap.
		/// </summary>
		internal static string LookupText023() {
			return textEncoding.GetString(encodedBytes, 15750, 26);
		}
		/// <summary>
		/// Covers 15672 to 15685. ReadTextAt15660Length12 ends at 15672, and Fragment15646Len14
		/// ends at 15660, so the three readers tile 15646 to 15686.
		/// </summary>
		internal static string LookupText024() {
			return textEncoding.GetString(encodedBytes, 15672, 14);
		}
		/// <summary>
		/// Covers 1766 to 1783 (9 units) and is the prefix of LookupText031, which reads 26 bytes
		/// from the same offset. Fragment1782Len2 reads its last unit, and LookupText360 starts at
		/// 1784, where this range ends.
		/// </summary>
		internal static string LookupText025() {
			return textEncoding.GetString(encodedBytes, 1766, 18);
		}
		/// <summary>
		/// Shares offset 14910 with LookupText029 (26 against 28 bytes), so its 13 units are the
		/// first 13 of that reader's 14.
		/// </summary>
		internal static string LookupText026() {
			return textEncoding.GetString(encodedBytes, 14910, 26);
		}
		/// <summary>
		/// Covers 15262 to 15295 (17 units). LookupText289 ends at 15262, the byte where this range
		/// starts.
		/// </summary>
		internal static string LookupText027() {
			return textEncoding.GetString(encodedBytes, 15262, 34);
		}
		/// <summary>
		/// Covers 15100 to 15127. It begins a run 15100 → 15128 → 15148 → 15174 → 15192 through
		/// ReadTextAt15128Length20, LookupText210 and LookupText290.
		/// </summary>
		internal static string LookupText028() {
			return textEncoding.GetString(encodedBytes, 15100, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 14910, ending at 14938, where LookupText292 begins. Its first 26
		/// bytes are the whole range of LookupText026.
		/// </summary>
		internal static string LookupText029() {
			return textEncoding.GetString(encodedBytes, 14910, 28);
		}
		/// <summary>
		/// Covers 14758 to 14783, between LookupText294 (ends 14758) and LookupText037 (starts
		/// 14784), so the three readers run from 14742 to 14812.
		/// </summary>
		internal static string LookupText030() {
			return textEncoding.GetString(encodedBytes, 14758, 26);
		}
		/// <summary>
		/// Reads 26 bytes from 1766 (13 units), which is exactly LookupText025's 18 bytes followed
		/// by LookupText360's 8 bytes; the result equals their two strings joined, since the block
		/// is decoded on two-byte boundaries in both cases.
		/// </summary>
		internal static string LookupText031() {
			return textEncoding.GetString(encodedBytes, 1766, 26);
		}
		internal static string LookupText032() {
			return textEncoding.GetString(encodedBytes, 14484, 18);
		}
		/// <summary>
		/// Covers 14400 to 14419. ReadTextAt14386Length14 ends at 14400 and LookupText298 starts at
		/// 14420, part of a run 14386 → 14400 → 14420 → 14434 → 14440.
		/// </summary>
		internal static string LookupText033() {
			return textEncoding.GetString(encodedBytes, 14400, 20);
		}
		internal static string LookupText034() {
			return textEncoding.GetString(encodedBytes, 14264, 18);
		}
		internal static string LookupText035() {
			return textEncoding.GetString(encodedBytes, 18988, 18);
		}
		/// <summary>
		/// Covers 14100 to 14125. It sits in a chain 14056 → 14062 → 14068 → 14086 → 14100 → 14126
		/// → 14132 of seven readers that ends with ReadTextAt14126Length6.
		/// </summary>
		internal static string LookupText036() {
			return textEncoding.GetString(encodedBytes, 14100, 26);
		}
		/// <summary>
		/// Covers 14784 to 14811, right after LookupText030 ends at 14784. LookupText354 starts at
		/// 14830, so bytes 14812 to 14829 lie between readers.
		/// </summary>
		internal static string LookupText037() {
			return textEncoding.GetString(encodedBytes, 14784, 28);
		}
		/// <summary>
		/// Covers 13842 to 13869. A run 13818 → 13828 → 13838 → 13842 leads into it through
		/// ReadTextAt13818Length10, LookupText305 and ReadTextAt13838Length4.
		/// </summary>
		internal static string LookupText038() {
			return textEncoding.GetString(encodedBytes, 13842, 28);
		}
		/// <summary>
		/// Covers 13624 to 13647. LookupText357 reads its last 12 bytes, so that result is the tail
		/// of this one; ReadTextAt13648Length14 and LookupText284 follow, reaching 13726.
		/// </summary>
		internal static string LookupText039() {
			return textEncoding.GetString(encodedBytes, 13624, 24);
		}
		/// <summary>
		/// Shorter partner of LookupText042 at offset 13114: 26 bytes (13 units) against 40.
		/// LookupText358 reads 13126 to 13139 from inside both ranges.
		/// </summary>
		internal static string LookupText040() {
			return textEncoding.GetString(encodedBytes, 13114, 26);
		}
		/// <summary>
		/// Covers 17258 to 17295 (19 units). ReadTextAt17296Length18 starts at the next byte, then
		/// Fragment17314Len20 continues to 17334.
		/// </summary>
		internal static string LookupText041() {
			return textEncoding.GetString(encodedBytes, 17258, 38);
		}
		/// <summary>
		/// Reads 40 bytes from 13114 (20 units); the first 13 units are those of LookupText040. It
		/// ends at 13154.
		/// </summary>
		internal static string LookupText042() {
			return textEncoding.GetString(encodedBytes, 13114, 40);
		}
		/// <summary>
		/// Covers 12830 to 12861. LookupText281 ends at 12830 and Fragment12862Len14 starts at
		/// 12862, giving a run 12816 → 12824 → 12830 → 12862 → 12876.
		/// </summary>
		internal static string LookupText043() {
			return textEncoding.GetString(encodedBytes, 12830, 32);
		}
		/// <summary>
		/// Covers 2060 to 2085. LookupText359 reads 2076 to 2083 from inside it, and LookupText096
		/// starts at 2086, the byte after this range.
		/// </summary>
		internal static string LookupText044() {
			return textEncoding.GetString(encodedBytes, 2060, 26);
		}
		/// <summary>
		/// Covers 12626 to 12653, then LookupText088 (12654) and ReadTextAt12660Length14 follow,
		/// tiling 12626 to 12674.
		/// </summary>
		internal static string LookupText045() {
			return textEncoding.GetString(encodedBytes, 12626, 28);
		}
		internal static string LookupText046() {
			return textEncoding.GetString(encodedBytes, 12514, 26);
		}
		internal static string LookupText047() {
			return textEncoding.GetString(encodedBytes, 12358, 28);
		}
		/// <summary>
		/// Covers 12178 to 12201. It sits in a run 12108 → 12166 → 12178 → 12202 → 12224 → 12234
		/// that includes ReadTextAt12108Length58 and LookupText388.
		/// </summary>
		internal static string LookupText048() {
			return textEncoding.GetString(encodedBytes, 12178, 24);
		}
		internal static string LookupText049() {
			return textEncoding.GetString(encodedBytes, 12032, 26);
		}
		/// <summary>
		/// Covers 11866 to 11891. LookupText234 ends at 11846, so the 20 bytes from 11846 to 11865
		/// lie between the two readers.
		/// </summary>
		internal static string LookupText050() {
			return textEncoding.GetString(encodedBytes, 11866, 26);
		}
		/// <summary>
		/// Covers 11708 to 11735. LookupText235 ends at 11688 and Fragment11688Len20 fills 11688 to
		/// 11707, so the run 11660 → 11688 → 11708 → 11736 has no gaps.
		/// </summary>
		internal static string LookupText051() {
			return textEncoding.GetString(encodedBytes, 11708, 28);
		}
		internal static string LookupText052() {
			return textEncoding.GetString(encodedBytes, 11558, 26);
		}
		/// <summary>
		/// Covers 11380 to 11397, between ReadTextAt11366Length14 and ReadTextAt11398Length50, in a
		/// run from 11286 to 11460 that starts with LookupText054.
		/// </summary>
		internal static string LookupText053() {
			return textEncoding.GetString(encodedBytes, 11380, 18);
		}
		/// <summary>
		/// Covers 11286 to 11317 (16 units). Both Fragment11318Len20 and LookupText280 start at
		/// 11318, the byte after this range.
		/// </summary>
		internal static string LookupText054() {
			return textEncoding.GetString(encodedBytes, 11286, 32);
		}
		/// <summary>
		/// Covers 10930 to 10963. It begins a run 10930 → 10964 → 10980 → 11010 → 11036 that
		/// continues through ReadTextAt10964Length16, ReadTextAt10980Length30 and LookupText219.
		/// </summary>
		internal static string LookupText055() {
			return textEncoding.GetString(encodedBytes, 10930, 34);
		}
		internal static string LookupText056() {
			return textEncoding.GetString(encodedBytes, 10660, 24);
		}
		/// <summary>
		/// Covers 10542 to 10567. Fragment10502Len8 and ReadTextAt10510Length32 lead up to 10542,
		/// and ReadTextAt10568Length12 starts at 10568.
		/// </summary>
		internal static string LookupText057() {
			return textEncoding.GetString(encodedBytes, 10542, 26);
		}
		/// <summary>
		/// Shorter partner of LookupText059 at offset 10254: 24 bytes against 26, so this result
		/// lacks that reader's last unit.
		/// </summary>
		internal static string LookupText058() {
			return textEncoding.GetString(encodedBytes, 10254, 24);
		}
		/// <summary>
		/// Reads 10254 to 10279 and ends where Fragment10280Len2 begins; its first 12 units are the
		/// result of LookupText058.
		/// </summary>
		internal static string LookupText059() {
			return textEncoding.GetString(encodedBytes, 10254, 26);
		}
		internal static string LookupText060() {
			return textEncoding.GetString(encodedBytes, 9996, 30);
		}
		/// <summary>
		/// Covers 9834 to 9865, in a run 9820 → 9834 → 9866 → 9878 that starts with
		/// Fragment9820Len14 and continues into LookupText212 and LookupText244.
		/// </summary>
		internal static string LookupText061() {
			return textEncoding.GetString(encodedBytes, 9834, 32);
		}
		/// <summary>
		/// Covers 9668 to 9691. It sits in a chain from 9616 to 9790 that passes through
		/// ReadTextAt9692Length28, LookupText245 and Fragment9762Len16.
		/// </summary>
		internal static string LookupText062() {
			return textEncoding.GetString(encodedBytes, 9668, 24);
		}
		internal static string LookupText063() {
			return textEncoding.GetString(encodedBytes, 9500, 24);
		}
		/// <summary>
		/// Shorter partner of LookupText065 at offset 9156: 24 bytes (12 units) against 32.
		/// </summary>
		internal static string LookupText064() {
			return textEncoding.GetString(encodedBytes, 9156, 24);
		}
		/// <summary>
		/// Reads 9156 to 9187 and ends where ReadTextAt9188Length12 begins; that reader in turn
		/// ends at 9200, where LookupText218 and LookupText248 start.
		/// </summary>
		internal static string LookupText065() {
			return textEncoding.GetString(encodedBytes, 9156, 32);
		}
		/// <summary>
		/// Covers 8864 to 8889. Fragment8844Len20 ends at 8864, and LookupText220 and LookupText249
		/// both start at 8890, continuing a run from 8800.
		/// </summary>
		internal static string LookupText066() {
			return textEncoding.GetString(encodedBytes, 8864, 26);
		}
		internal static string LookupText067() {
			return textEncoding.GetString(encodedBytes, 8700, 20);
		}
		/// <summary>
		/// Covers 8626 to 8645, between Fragment8606Len20 and LookupText111, in a run 8568 → 8606 →
		/// 8626 → 8646 → 8660.
		/// </summary>
		internal static string LookupText068() {
			return textEncoding.GetString(encodedBytes, 8626, 20);
		}
		internal static string LookupText069() {
			return textEncoding.GetString(encodedBytes, 8488, 20);
		}
		/// <summary>
		/// Covers 8306 to 8327 (11 units). It is one link of a chain 8288 → 8298 → 8306 → 8328 →
		/// 8360 → 8374 → 8382 that reaches LookupText252.
		/// </summary>
		internal static string LookupText070() {
			return textEncoding.GetString(encodedBytes, 8306, 22);
		}
		/// <summary>
		/// Covers 8202 to 8223. LookupText277 ends at 8202 and ReadTextAt8224Length10 starts at
		/// 8224, so three readers run from 8138 to 8234.
		/// </summary>
		internal static string LookupText071() {
			return textEncoding.GetString(encodedBytes, 8202, 22);
		}
		/// <summary>
		/// Covers 6798 to 6819. LookupText270 starts at 6820, then Fragment6826Len24,
		/// ReadTextAt6850Length74 and LookupText189 continue the run to 6942.
		/// </summary>
		internal static string LookupText072() {
			return textEncoding.GetString(encodedBytes, 6798, 22);
		}
		/// <summary>
		/// Covers 7922 to 7943. ReadTextAt7944Length44 starts at 7944, and the run continues
		/// through ReadTextAt7988Length10 and ReadTextAt7998Length10 to LookupText254 at 8008.
		/// </summary>
		internal static string LookupText073() {
			return textEncoding.GetString(encodedBytes, 7922, 22);
		}
		internal static string LookupText074() {
			return textEncoding.GetString(encodedBytes, 7820, 20);
		}
		/// <summary>
		/// Shorter partner of LookupText076 at offset 7614: 22 bytes (11 units) against 30.
		/// </summary>
		internal static string LookupText075() {
			return textEncoding.GetString(encodedBytes, 7614, 22);
		}
		/// <summary>
		/// Reads 7614 to 7643 (15 units) and ends where Fragment7644Len24 begins; its first 11
		/// units are those of LookupText075.
		/// </summary>
		internal static string LookupText076() {
			return textEncoding.GetString(encodedBytes, 7614, 30);
		}
		/// <summary>
		/// Covers 7454 to 7467. Fragment7468Len24 starts at 7468, the byte after this range.
		/// </summary>
		internal static string LookupText077() {
			return textEncoding.GetString(encodedBytes, 7454, 14);
		}
		/// <summary>
		/// Reads a single UTF-16 unit at 5456 to 5457. LookupText083 covers 5452 to 5455, just
		/// before it, in a run 5430 → 5434 → 5440 → 5452 → 5456.
		/// </summary>
		internal static string LookupText078() {
			return textEncoding.GetString(encodedBytes, 5456, 2);
		}
		/// <summary>
		/// Shorter partner of LookupText080 at offset 2820: 20 bytes against 22, so it lacks that
		/// reader's final unit.
		/// </summary>
		internal static string LookupText079() {
			return textEncoding.GetString(encodedBytes, 2820, 20);
		}
		internal static string LookupText080() {
			return textEncoding.GetString(encodedBytes, 2820, 22);
		}
		internal static string LookupText081() {
			return textEncoding.GetString(encodedBytes, 19722, 6);
		}
		/// <summary>
		/// Covers 19778 to 19787. LookupText135 ends at 19778, so the two readers together cover
		/// 19760 to 19788.
		/// </summary>
		internal static string LookupText082() {
			return textEncoding.GetString(encodedBytes, 19778, 10);
		}
		/// <summary>
		/// Covers 5452 to 5455 (two units), between LookupText180 (ends 5452) and LookupText078
		/// (starts 5456).
		/// </summary>
		internal static string LookupText083() {
			return textEncoding.GetString(encodedBytes, 5452, 4);
		}
		/// <summary>
		/// Covers 4870 to 4875. ReadTextAt4870Length4 reads its first two units, and LookupText177
		/// ends at 4870.
		/// </summary>
		internal static string LookupText084() {
			return textEncoding.GetString(encodedBytes, 4870, 6);
		}
		/// <summary>
		/// Covers 19886 to 19895. Fragment19856Len24 and ReadTextAt19880Length6 lead up to it, so
		/// the run 19856 → 19880 → 19886 → 19896 has no gaps.
		/// </summary>
		internal static string LookupText085() {
			return textEncoding.GetString(encodedBytes, 19886, 10);
		}
		/// <summary>
		/// Covers 19840 to 19845, which are the last 6 bytes of LookupText087's range (19836 to
		/// 19845); this result is the tail of that one.
		/// </summary>
		internal static string LookupText086() {
			return textEncoding.GetString(encodedBytes, 19840, 6);
		}
		/// <summary>
		/// Reads 10 bytes from 19836, ending at 19846 like LookupText086; its last three units are
		/// that reader's result.
		/// </summary>
		internal static string LookupText087() {
			return textEncoding.GetString(encodedBytes, 19836, 10);
		}
		internal static string LookupText088() {
			return textEncoding.GetString(encodedBytes, 12654, 6);
		}
		internal static string LookupText089() {
			return textEncoding.GetString(encodedBytes, 12600, 6);
		}
		/// <summary>
		/// Covers 20268 to 20301. ReadTextAt20264Length4 ends at 20268 and ReadTextAt20302Length80
		/// starts at 20302, a run from 20264 to 20382.
		/// </summary>
		internal static string LookupText090() {
			return textEncoding.GetString(encodedBytes, 20268, 34);
		}
		internal static string LookupText091() {
			return textEncoding.GetString(encodedBytes, 20118, 36);
		}
		internal static string LookupText092() {
			return textEncoding.GetString(encodedBytes, 78, 8);
		}
		/// <summary>
		/// Covers 2938 to 3003 (33 units). ReadTextAt2860Length64 and ReadTextAt2924Length14 lead
		/// up to it from 2860.
		/// </summary>
		internal static string LookupText093() {
			return textEncoding.GetString(encodedBytes, 2938, 66);
		}
		/// <summary>
		/// Covers 20594 to 20627. LookupText150 ends at 20594 and LookupText320 ends at 20592, so
		/// these three readers run from 20582 to 20628.
		/// </summary>
		internal static string LookupText094() {
			return textEncoding.GetString(encodedBytes, 20594, 34);
		}
		/// <summary>
		/// Reads 2104 to 2115, which lies inside LookupText096's range (2086 to 2133); its six
		/// units are units 10 to 15 of that result.
		/// </summary>
		internal static string LookupText095() {
			return textEncoding.GetString(encodedBytes, 2104, 12);
		}
		/// <summary>
		/// Covers 2086 to 2133 (24 units), starting at the byte where LookupText044 ends.
		/// </summary>
		internal static string LookupText096() {
			return textEncoding.GetString(encodedBytes, 2086, 48);
		}
		internal static string LookupText097() {
			return textEncoding.GetString(encodedBytes, 1746, 20);
		}
		internal static string LookupText098() {
			return textEncoding.GetString(encodedBytes, 21202, 16);
		}
		/// <summary>
		/// Covers 21288 to 21291; ReadTextAt21292Length26 starts at the next byte.
		/// </summary>
		internal static string LookupText099() {
			return textEncoding.GetString(encodedBytes, 21288, 4);
		}
		internal static string LookupText100() {
			return textEncoding.GetString(encodedBytes, 21226, 6);
		}
		internal static string LookupText101() {
			return textEncoding.GetString(encodedBytes, 21696, 8);
		}
		internal static string LookupText102() {
			return textEncoding.GetString(encodedBytes, 21480, 8);
		}
		/// <summary>
		/// Covers 21630 to 21637, the last 8 bytes of LookupText105's range, so its result is that
		/// reader's last four units.
		/// </summary>
		internal static string LookupText103() {
			return textEncoding.GetString(encodedBytes, 21630, 8);
		}
		/// <summary>
		/// Covers 21446 to 21453, the last 8 bytes of LookupText106's range (21442 to 21453).
		/// </summary>
		internal static string LookupText104() {
			return textEncoding.GetString(encodedBytes, 21446, 8);
		}
		/// <summary>
		/// Reads 12 bytes from 21626; the final 8 are also read by LookupText103.
		/// </summary>
		internal static string LookupText105() {
			return textEncoding.GetString(encodedBytes, 21626, 12);
		}
		/// <summary>
		/// Reads 12 bytes from 21442; the final 8 are also read by LookupText104.
		/// </summary>
		internal static string LookupText106() {
			return textEncoding.GetString(encodedBytes, 21442, 12);
		}
		internal static string LookupText107() {
			return textEncoding.GetString(encodedBytes, 21894, 6);
		}
		internal static string LookupText108() {
			return textEncoding.GetString(encodedBytes, 17186, 6);
		}
		/// <summary>
		/// Covers 21826 to 21831; LookupText395 starts at 21832, the next byte.
		/// </summary>
		internal static string LookupText109() {
			return textEncoding.GetString(encodedBytes, 21826, 6);
		}
		/// <summary>
		/// Covers 16378 to 16383 and opens a run of eight readers that ends at 16520 with
		/// LookupText317.
		/// </summary>
		internal static string LookupText110() {
			return textEncoding.GetString(encodedBytes, 16378, 6);
		}
		/// <summary>
		/// Covers 8646 to 8659, starting at the byte where LookupText068 ends.
		/// </summary>
		internal static string LookupText111() {
			return textEncoding.GetString(encodedBytes, 8646, 14);
		}
		internal static string LookupText112() {
			return textEncoding.GetString(encodedBytes, 72, 6);
		}
		/// <summary>
		/// Covers 22008 to 22013; LookupText393 starts at 22014.
		/// </summary>
		internal static string LookupText113() {
			return textEncoding.GetString(encodedBytes, 22008, 6);
		}
		/// <summary>
		/// Covers 21990 to 21995, directly after LookupText394, which ends at 21990.
		/// </summary>
		internal static string LookupText114() {
			return textEncoding.GetString(encodedBytes, 21990, 6);
		}
		/// <summary>
		/// Covers 6084 to 6091. ReadTextAt6096Length6 starts four bytes after this range ends.
		/// </summary>
		internal static string LookupText115() {
			return textEncoding.GetString(encodedBytes, 6084, 8);
		}
		/// <summary>
		/// Covers 2248 to 2261, which is the second part of LookupText158's range; LookupText157
		/// covers 2236 to 2247 just before it.
		/// </summary>
		internal static string LookupText116() {
			return textEncoding.GetString(encodedBytes, 2248, 14);
		}
		internal static string LookupText117() {
			return textEncoding.GetString(encodedBytes, 22148, 26);
		}
		/// <summary>
		/// Shorter partner of LookupText119 at offset 2630: 14 bytes against 18.
		/// </summary>
		internal static string LookupText118() {
			return textEncoding.GetString(encodedBytes, 2630, 14);
		}
		/// <summary>
		/// Reads 2630 to 2647 and ends where LookupText126 begins.
		/// </summary>
		internal static string LookupText119() {
			return textEncoding.GetString(encodedBytes, 2630, 18);
		}
		/// <summary>
		/// Covers 4800 to 4813, in a run 4786 → 4794 → 4800 → 4814 → 4820 through
		/// ReadTextAt4786Length8, ReadTextAt4794Length6 and ReadTextAt4814Length6.
		/// </summary>
		internal static string LookupText120() {
			return textEncoding.GetString(encodedBytes, 4800, 14);
		}
		internal static string LookupText121() {
			return textEncoding.GetString(encodedBytes, 10684, 18);
		}
		internal static string LookupText122() {
			return textEncoding.GetString(encodedBytes, 1734, 12);
		}
		/// <summary>
		/// Covers 23038 to 23053; Fragment23054Len8 starts at 23054.
		/// </summary>
		internal static string LookupText123() {
			return textEncoding.GetString(encodedBytes, 23038, 16);
		}
		/// <summary>
		/// Covers 1622 to 1633. ReadTextAt1634Length40 starts at 1634, then ReadTextAt1674Length26
		/// continues to 1700.
		/// </summary>
		internal static string LookupText124() {
			return textEncoding.GetString(encodedBytes, 1622, 12);
		}
		/// <summary>
		/// Covers 8422 to 8437, after ReadTextAt8410Length12, which starts where LookupText252
		/// ends.
		/// </summary>
		internal static string LookupText125() {
			return textEncoding.GetString(encodedBytes, 8422, 16);
		}
		/// <summary>
		/// Covers 2648 to 2661, starting where LookupText119 ends; Fragment2662Len12 starts where
		/// this range ends.
		/// </summary>
		internal static string LookupText126() {
			return textEncoding.GetString(encodedBytes, 2648, 14);
		}
		/// <summary>
		/// Covers 23164 to 23181. It opens a run 23164 → 23182 → 23204 → 23246 → 23250 → 23260 that
		/// ends with LookupText145.
		/// </summary>
		internal static string LookupText127() {
			return textEncoding.GetString(encodedBytes, 23164, 18);
		}
		/// <summary>
		/// Shorter partner of LookupText129 at offset 20218: 14 bytes against 18.
		/// </summary>
		internal static string LookupText128() {
			return textEncoding.GetString(encodedBytes, 20218, 14);
		}
		/// <summary>
		/// Reads 20218 to 20235; its first seven units are those of LookupText128.
		/// </summary>
		internal static string LookupText129() {
			return textEncoding.GetString(encodedBytes, 20218, 18);
		}
		internal static string LookupText130() {
			return textEncoding.GetString(encodedBytes, 22516, 14);
		}
		internal static string LookupText131() {
			return textEncoding.GetString(encodedBytes, 1830, 18);
		}
		internal static string LookupText132() {
			return textEncoding.GetString(encodedBytes, 22874, 14);
		}
		internal static string LookupText133() {
			return textEncoding.GetString(encodedBytes, 22396, 16);
		}
		internal static string LookupText134() {
			return textEncoding.GetString(encodedBytes, 22352, 14);
		}
		/// <summary>
		/// Covers 19760 to 19777; LookupText082 starts at 19778.
		/// </summary>
		internal static string LookupText135() {
			return textEncoding.GetString(encodedBytes, 19760, 18);
		}
		/// <summary>
		/// Covers 22762 to 22773, between LookupText390 (ends 22762) and ReadTextAt22774Length40
		/// (starts 22774).
		/// </summary>
		internal static string LookupText136() {
			return textEncoding.GetString(encodedBytes, 22762, 12);
		}
		internal static string LookupText137() {
			return textEncoding.GetString(encodedBytes, 22686, 30);
		}
		internal static string LookupText138() {
			return textEncoding.GetString(encodedBytes, 22994, 8);
		}
		/// <summary>
		/// Covers 22954 to 22979; LookupText350 ends at 22954.
		/// </summary>
		internal static string LookupText139() {
			return textEncoding.GetString(encodedBytes, 22954, 26);
		}
		/// <summary>
		/// Covers 148 to 163, starting where LookupText386 ends at 148.
		/// </summary>
		internal static string LookupText140() {
			return textEncoding.GetString(encodedBytes, 148, 16);
		}
		internal static string LookupText141() {
			return textEncoding.GetString(encodedBytes, 68, 10);
		}
		/// <summary>
		/// Reads 23422 to 23433, the last 12 bytes of the block: 23422 + 12 = 23434, the array
		/// length, and no other reader's end is higher. Moving this offset or length up by even two
		/// bytes would make GetString throw ArgumentOutOfRangeException on every call.
		/// </summary>
		internal static string LookupText142() {
			return textEncoding.GetString(encodedBytes, 23422, 12);
		}
		/// <summary>
		/// Covers 23386 to 23397; Fragment23398Len10 starts at the next byte.
		/// </summary>
		internal static string LookupText143() {
			return textEncoding.GetString(encodedBytes, 23386, 12);
		}
		/// <summary>
		/// Covers 23322 to 23331; Fragment23332Len28 starts at 23332.
		/// </summary>
		internal static string LookupText144() {
			return textEncoding.GetString(encodedBytes, 23322, 10);
		}
		/// <summary>
		/// Covers 23250 to 23259 and closes the run from 23164 that passes through LookupText389
		/// and ReadTextAt23204Length42.
		/// </summary>
		internal static string LookupText145() {
			return textEncoding.GetString(encodedBytes, 23250, 10);
		}
		/// <summary>
		/// Covers 23128 to 23155; Fragment23120Len8 ends at 23128.
		/// </summary>
		internal static string LookupText146() {
			return textEncoding.GetString(encodedBytes, 23128, 28);
		}
		/// <summary>
		/// Covers 20758 to 20767; ReadTextAt20768Length4 starts at 20768.
		/// </summary>
		internal static string LookupText147() {
			return textEncoding.GetString(encodedBytes, 20758, 10);
		}
		internal static string LookupText148() {
			return textEncoding.GetString(encodedBytes, 20678, 6);
		}
		internal static string LookupText149() {
			return textEncoding.GetString(encodedBytes, 20642, 4);
		}
		/// <summary>
		/// Reads one unit at 20592 to 20593, between LookupText320 and LookupText094.
		/// </summary>
		internal static string LookupText150() {
			return textEncoding.GetString(encodedBytes, 20592, 2);
		}
		/// <summary>
		/// Covers 1440 to 1501 (31 units); LookupText216 starts at 1502 and LookupText378 at 1528,
		/// so three readers tile 1440 to 1550.
		/// </summary>
		internal static string LookupText151() {
			return textEncoding.GetString(encodedBytes, 1440, 62);
		}
		/// <summary>
		/// Covers 1078 to 1133, starting where LookupText381 ends.
		/// </summary>
		internal static string LookupText152() {
			return textEncoding.GetString(encodedBytes, 1078, 56);
		}
		/// <summary>
		/// Covers 674 to 731. LookupText283 reads 682 to 685 from inside it, and
		/// ReadTextAt658Length16 ends at 674, where this range starts.
		/// </summary>
		internal static string LookupText153() {
			return textEncoding.GetString(encodedBytes, 674, 58);
		}
		/// <summary>
		/// Reads one unit at 1400 to 1401, inside ReadTextAt1372Length44 (1372 to 1415); the same
		/// unit appears in that reader's result at position 14.
		/// </summary>
		internal static string LookupText154() {
			return textEncoding.GetString(encodedBytes, 1400, 2);
		}
		internal static string LookupText155() {
			return textEncoding.GetString(encodedBytes, 6368, 6);
		}
		/// <summary>
		/// Reads one unit at 1928 to 1929, the first unit of ReadTextAt1928Length4, and both fall
		/// inside ReadTextAt1916Length46.
		/// </summary>
		internal static string LookupText156() {
			return textEncoding.GetString(encodedBytes, 1928, 2);
		}
		/// <summary>
		/// Shorter partner of LookupText158 at offset 2236: 12 bytes against 26.
		/// ReadTextAt2224Length12 ends at 2236.
		/// </summary>
		internal static string LookupText157() {
			return textEncoding.GetString(encodedBytes, 2236, 12);
		}
		/// <summary>
		/// Reads 2236 to 2261 (13 units), which is LookupText157's range followed by
		/// LookupText116's range; ReadTextAt2262Length20 and ReadTextAt2262Length30 start at 2262.
		/// </summary>
		internal static string LookupText158() {
			return textEncoding.GetString(encodedBytes, 2236, 26);
		}
		/// <summary>
		/// Shorter partner of LookupText160 at offset 2480: 12 bytes against 26. Fragment2464Len16
		/// ends at 2480.
		/// </summary>
		internal static string LookupText159() {
			return textEncoding.GetString(encodedBytes, 2480, 12);
		}
		internal static string LookupText160() {
			return textEncoding.GetString(encodedBytes, 2480, 26);
		}
		internal static string LookupText161() {
			return textEncoding.GetString(encodedBytes, 7512, 20);
		}
		/// <summary>
		/// Covers 2550 to 2561, the last 12 bytes of ReadTextAt2546Length16, so this result is that
		/// one without its first two units.
		/// </summary>
		internal static string LookupText162() {
			return textEncoding.GetString(encodedBytes, 2550, 12);
		}
		internal static string LookupText163() {
			return textEncoding.GetString(encodedBytes, 3282, 16);
		}
		internal static string LookupText164() {
			return textEncoding.GetString(encodedBytes, 3196, 16);
		}
		/// <summary>
		/// Covers 622 to 645, in a run 592 → 594 → 622 → 646 → 658 → 674 → 732 that includes
		/// LookupText257 and LookupText153.
		/// </summary>
		internal static string LookupText165() {
			return textEncoding.GetString(encodedBytes, 622, 24);
		}
		/// <summary>
		/// Covers 9308 to 9341; Fragment9342Len18 starts at 9342 and ends at 9360, where
		/// LookupText217 and LookupText247 start.
		/// </summary>
		internal static string LookupText166() {
			return textEncoding.GetString(encodedBytes, 9308, 34);
		}
		/// <summary>
		/// Covers 7036 to 7039, between LookupText258 (ends 7036) and Fragment7040Len24 (starts
		/// 7040).
		/// </summary>
		internal static string LookupText167() {
			return textEncoding.GetString(encodedBytes, 7036, 4);
		}
		/// <summary>
		/// Covers 4324 to 4351, in a run 4284 → 4300 → 4324 → 4352 after ReadTextAt4284Length16 and
		/// LookupText364.
		/// </summary>
		internal static string LookupText168() {
			return textEncoding.GetString(encodedBytes, 4324, 28);
		}
		/// <summary>
		/// Covers 4122 to 4125 and opens a run 4122 → 4126 → 4150 → 4202 → 4210 through
		/// LookupText365, ReadTextAt4150Length52 and ReadTextAt4202Length8.
		/// </summary>
		internal static string LookupText169() {
			return textEncoding.GetString(encodedBytes, 4122, 4);
		}
		/// <summary>
		/// Covers 3738 to 3751, inside a run 3710 → 3738 → 3752 → 3758 → 3782 → 3824.
		/// </summary>
		internal static string LookupText170() {
			return textEncoding.GetString(encodedBytes, 3738, 14);
		}
		/// <summary>
		/// Covers 3640 to 3653, starting where LookupText368 ends.
		/// </summary>
		internal static string LookupText171() {
			return textEncoding.GetString(encodedBytes, 3640, 14);
		}
		internal static string LookupText172() {
			return textEncoding.GetString(encodedBytes, 276, 10);
		}
		/// <summary>
		/// Covers 4526 to 4539, in a run 4440 → 4474 → 4526 → 4540 → 4552 with LookupText335 before
		/// it.
		/// </summary>
		internal static string LookupText173() {
			return textEncoding.GetString(encodedBytes, 4526, 14);
		}
		/// <summary>
		/// Covers 8364 to 8367, inside Fragment8360Len14 (8360 to 8373); its two units are units 3
		/// and 4 of that result.
		/// </summary>
		internal static string LookupText174() {
			return textEncoding.GetString(encodedBytes, 8364, 4);
		}
		internal static string LookupText175() {
			return textEncoding.GetString(encodedBytes, 5072, 28);
		}
		/// <summary>
		/// Covers 5554 to 5581; ReadTextAt5582Length24 and ReadTextAt5606Length6 follow, reaching
		/// 5612.
		/// </summary>
		internal static string LookupText176() {
			return textEncoding.GetString(encodedBytes, 5554, 28);
		}
		/// <summary>
		/// Covers 4846 to 4869, starting where LookupText264 ends and ending where LookupText084
		/// starts.
		/// </summary>
		internal static string LookupText177() {
			return textEncoding.GetString(encodedBytes, 4846, 24);
		}
		/// <summary>
		/// Covers 5150 to 5165, in a run 5146 → 5150 → 5166 → 5190 → 5194 → 5198.
		/// </summary>
		internal static string LookupText178() {
			return textEncoding.GetString(encodedBytes, 5150, 16);
		}
		/// <summary>
		/// Covers 5984 to 6043 (30 units). ReadTextAt5964Length20 ends at 5984, and LookupText191
		/// and LookupText262 start at 6044.
		/// </summary>
		internal static string LookupText179() {
			return textEncoding.GetString(encodedBytes, 5984, 60);
		}
		internal static string LookupText180() {
			return textEncoding.GetString(encodedBytes, 5440, 12);
		}
		internal static string LookupText181() {
			return textEncoding.GetString(encodedBytes, 5268, 6);
		}
		internal static string LookupText182() {
			return textEncoding.GetString(encodedBytes, 13410, 8);
		}
		internal static string LookupText183() {
			return textEncoding.GetString(encodedBytes, 17726, 18);
		}
		internal static string LookupText184() {
			return textEncoding.GetString(encodedBytes, 7230, 14);
		}
		internal static string LookupText185() {
			return textEncoding.GetString(encodedBytes, 16978, 12);
		}
		internal static string LookupText186() {
			return textEncoding.GetString(encodedBytes, 16866, 16);
		}
		/// <summary>
		/// Shorter partner of LookupText259 at offset 6464: 16 bytes against 20.
		/// ReadTextAt6392Length72 ends at 6464.
		/// </summary>
		internal static string LookupText187() {
			return textEncoding.GetString(encodedBytes, 6464, 16);
		}
		internal static string LookupText188() {
			return textEncoding.GetString(encodedBytes, 6288, 16);
		}
		internal static string LookupText189() {
			return textEncoding.GetString(encodedBytes, 6924, 18);
		}
		internal static string LookupText190() {
			return textEncoding.GetString(encodedBytes, 6152, 16);
		}
		internal static string LookupText191() {
			return textEncoding.GetString(encodedBytes, 6044, 16);
		}
		internal static string LookupText192() {
			return textEncoding.GetString(encodedBytes, 6620, 18);
		}
		internal static string LookupText193() {
			return textEncoding.GetString(encodedBytes, 5902, 24);
		}
		/// <summary>
		/// Shorter partner of LookupText263 at offset 5004: 22 bytes against 26.
		/// ReadTextAt4996Length8 ends at 5004.
		/// </summary>
		internal static string LookupText194() {
			return textEncoding.GetString(encodedBytes, 5004, 22);
		}
		internal static string LookupText195() {
			return textEncoding.GetString(encodedBytes, 5508, 24);
		}
		internal static string LookupText196() {
			return textEncoding.GetString(encodedBytes, 4820, 22);
		}
		internal static string LookupText197() {
			return textEncoding.GetString(encodedBytes, 5330, 24);
		}
		internal static string LookupText198() {
			return textEncoding.GetString(encodedBytes, 4664, 22);
		}
		/// <summary>
		/// Reads 24 bytes from 11660. It is the first of a set of readers (LookupText199 to
		/// LookupText233) whose ranges each have a partner among LookupText235 to LookupText258 at
		/// the same offset reading 28 bytes, so each 12-unit result here is the prefix of a 14-unit
		/// result there.
		/// </summary>
		internal static string LookupText199() {
			return textEncoding.GetString(encodedBytes, 11660, 24);
		}
		internal static string LookupText200() {
			return textEncoding.GetString(encodedBytes, 5048, 24);
		}
		internal static string LookupText201() {
			return textEncoding.GetString(encodedBytes, 16434, 26);
		}
		internal static string LookupText202() {
			return textEncoding.GetString(encodedBytes, 11338, 24);
		}
		internal static string LookupText203() {
			return textEncoding.GetString(encodedBytes, 11048, 24);
		}
		/// <summary>
		/// Covers 15956 to 15981, in a run 15956 → 15982 → 15998 → 16010 → 16020 ending with
		/// LookupText324.
		/// </summary>
		internal static string LookupText204() {
			return textEncoding.GetString(encodedBytes, 15956, 26);
		}
		internal static string LookupText205() {
			return textEncoding.GetString(encodedBytes, 10846, 24);
		}
		internal static string LookupText206() {
			return textEncoding.GetString(encodedBytes, 10606, 24);
		}
		internal static string LookupText207() {
			return textEncoding.GetString(encodedBytes, 15586, 26);
		}
		internal static string LookupText208() {
			return textEncoding.GetString(encodedBytes, 10396, 24);
		}
		internal static string LookupText209() {
			return textEncoding.GetString(encodedBytes, 10294, 24);
		}
		/// <summary>
		/// Covers 15148 to 15173, between ReadTextAt15128Length20 and LookupText290.
		/// </summary>
		internal static string LookupText210() {
			return textEncoding.GetString(encodedBytes, 15148, 26);
		}
		internal static string LookupText211() {
			return textEncoding.GetString(encodedBytes, 10120, 24);
		}
		internal static string LookupText212() {
			return textEncoding.GetString(encodedBytes, 9878, 24);
		}
		internal static string LookupText213() {
			return textEncoding.GetString(encodedBytes, 14636, 26);
		}
		internal static string LookupText214() {
			return textEncoding.GetString(encodedBytes, 9720, 24);
		}
		internal static string LookupText215() {
			return textEncoding.GetString(encodedBytes, 9576, 24);
		}
		/// <summary>
		/// Covers 1502 to 1527, between LookupText151 and LookupText378.
		/// </summary>
		internal static string LookupText216() {
			return textEncoding.GetString(encodedBytes, 1502, 26);
		}
		internal static string LookupText217() {
			return textEncoding.GetString(encodedBytes, 9360, 24);
		}
		internal static string LookupText218() {
			return textEncoding.GetString(encodedBytes, 9200, 24);
		}
		/// <summary>
		/// Covers 11010 to 11035, starting where ReadTextAt10980Length30 ends.
		/// </summary>
		internal static string LookupText219() {
			return textEncoding.GetString(encodedBytes, 11010, 26);
		}
		internal static string LookupText220() {
			return textEncoding.GetString(encodedBytes, 8890, 24);
		}
		internal static string LookupText221() {
			return textEncoding.GetString(encodedBytes, 8732, 24);
		}
		internal static string LookupText222() {
			return textEncoding.GetString(encodedBytes, 13460, 26);
		}
		internal static string LookupText223() {
			return textEncoding.GetString(encodedBytes, 8526, 24);
		}
		internal static string LookupText224() {
			return textEncoding.GetString(encodedBytes, 8382, 24);
		}
		internal static string LookupText225() {
			return textEncoding.GetString(encodedBytes, 13014, 26);
		}
		/// <summary>
		/// Covers 16818 to 16841; LookupText015 starts at 16842.
		/// </summary>
		internal static string LookupText226() {
			return textEncoding.GetString(encodedBytes, 16818, 24);
		}
		/// <summary>
		/// Covers 1234 to 1257, starting where LookupText380 ends; ReadTextAt1260Length2 starts two
		/// bytes later.
		/// </summary>
		internal static string LookupText227() {
			return textEncoding.GetString(encodedBytes, 1234, 24);
		}
		internal static string LookupText228() {
			return textEncoding.GetString(encodedBytes, 12688, 26);
		}
		internal static string LookupText229() {
			return textEncoding.GetString(encodedBytes, 7886, 24);
		}
		internal static string LookupText230() {
			return textEncoding.GetString(encodedBytes, 858, 24);
		}
		internal static string LookupText231() {
			return textEncoding.GetString(encodedBytes, 12300, 26);
		}
		/// <summary>
		/// Shorter partner of LookupText257 at offset 594; ReadTextAt592Length2 ends at 594 and
		/// ReadTextAt612Length2 reads 612 to 613 from inside both.
		/// </summary>
		internal static string LookupText232() {
			return textEncoding.GetString(encodedBytes, 594, 24);
		}
		internal static string LookupText233() {
			return textEncoding.GetString(encodedBytes, 7008, 24);
		}
		/// <summary>
		/// Covers 11820 to 11845, starting where ReadTextAt11748Length72 ends.
		/// </summary>
		internal static string LookupText234() {
			return textEncoding.GetString(encodedBytes, 11820, 26);
		}
		/// <summary>
		/// Reads 28 bytes from 11660 (14 units); its first 12 units are those of LookupText199, and
		/// Fragment11688Len20 starts where this range ends.
		/// </summary>
		internal static string LookupText235() {
			return textEncoding.GetString(encodedBytes, 11660, 28);
		}
		/// <summary>
		/// Covers 11500 to 11527, after Fragment11468Len20 and ReadTextAt11488Length12, which tile
		/// 11468 to 11500.
		/// </summary>
		internal static string LookupText236() {
			return textEncoding.GetString(encodedBytes, 11500, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 11338 and ends at 11366, where ReadTextAt11366Length14 begins; its
		/// first 12 units are those of LookupText202.
		/// </summary>
		internal static string LookupText237() {
			return textEncoding.GetString(encodedBytes, 11338, 28);
		}
		internal static string LookupText238() {
			return textEncoding.GetString(encodedBytes, 11048, 28);
		}
		internal static string LookupText239() {
			return textEncoding.GetString(encodedBytes, 10846, 28);
		}
		internal static string LookupText240() {
			return textEncoding.GetString(encodedBytes, 10606, 28);
		}
		internal static string LookupText241() {
			return textEncoding.GetString(encodedBytes, 10396, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 10294 and ends at 10322, where Fragment10322Len12 begins, leading on
		/// through 10334, 10366, 10370, 10384 and 10388 to 10396.
		/// </summary>
		internal static string LookupText242() {
			return textEncoding.GetString(encodedBytes, 10294, 28);
		}
		internal static string LookupText243() {
			return textEncoding.GetString(encodedBytes, 10120, 28);
		}
		internal static string LookupText244() {
			return textEncoding.GetString(encodedBytes, 9878, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 9720 and ends at 9748, where ReadTextAt9748Length14 begins; the run
		/// continues to 9790.
		/// </summary>
		internal static string LookupText245() {
			return textEncoding.GetString(encodedBytes, 9720, 28);
		}
		internal static string LookupText246() {
			return textEncoding.GetString(encodedBytes, 9576, 28);
		}
		internal static string LookupText247() {
			return textEncoding.GetString(encodedBytes, 9360, 28);
		}
		internal static string LookupText248() {
			return textEncoding.GetString(encodedBytes, 9200, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 8890 and ends at 8918, where ReadTextAt8918Length14 begins.
		/// </summary>
		internal static string LookupText249() {
			return textEncoding.GetString(encodedBytes, 8890, 28);
		}
		internal static string LookupText250() {
			return textEncoding.GetString(encodedBytes, 8732, 28);
		}
		internal static string LookupText251() {
			return textEncoding.GetString(encodedBytes, 8526, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 8382 and ends at 8410, where ReadTextAt8410Length12 begins, followed
		/// by LookupText125.
		/// </summary>
		internal static string LookupText252() {
			return textEncoding.GetString(encodedBytes, 8382, 28);
		}
		/// <summary>
		/// Covers 18338 to 18365, starting where LookupText006 ends; unlike its neighbours in this
		/// group it has no 24-byte partner at the same offset.
		/// </summary>
		internal static string LookupText253() {
			return textEncoding.GetString(encodedBytes, 18338, 28);
		}
		/// <summary>
		/// Covers 8008 to 8035, closing the run 7922 → 7944 → 7988 → 7998 → 8008.
		/// </summary>
		internal static string LookupText254() {
			return textEncoding.GetString(encodedBytes, 8008, 28);
		}
		internal static string LookupText255() {
			return textEncoding.GetString(encodedBytes, 7886, 28);
		}
		/// <summary>
		/// Covers 18532 to 18559, in a run 18506 → 18520 → 18532 → 18560 → 18574 that ends with
		/// LookupText355.
		/// </summary>
		internal static string LookupText256() {
			return textEncoding.GetString(encodedBytes, 18532, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 594 and ends at 622, where LookupText165 begins; its first 12 units
		/// are those of LookupText232.
		/// </summary>
		internal static string LookupText257() {
			return textEncoding.GetString(encodedBytes, 594, 28);
		}
		/// <summary>
		/// Reads 28 bytes from 7008 and ends at 7036, where LookupText167 begins.
		/// </summary>
		internal static string LookupText258() {
			return textEncoding.GetString(encodedBytes, 7008, 28);
		}
		/// <summary>
		/// Reads 20 bytes from 6464; the first 16 are also read by LookupText187, so that result is
		/// this one without its last two units.
		/// </summary>
		internal static string LookupText259() {
			return textEncoding.GetString(encodedBytes, 6464, 20);
		}
		internal static string LookupText260() {
			return textEncoding.GetString(encodedBytes, 6288, 20);
		}
		/// <summary>
		/// Reads 20 bytes from 6152 and ends at 6172, where LookupText008 begins.
		/// </summary>
		internal static string LookupText261() {
			return textEncoding.GetString(encodedBytes, 6152, 20);
		}
		internal static string LookupText262() {
			return textEncoding.GetString(encodedBytes, 6044, 20);
		}
		/// <summary>
		/// Reads 26 bytes from 5004; the first 22 are also read by LookupText194.
		/// </summary>
		internal static string LookupText263() {
			return textEncoding.GetString(encodedBytes, 5004, 26);
		}
		internal static string LookupText264() {
			return textEncoding.GetString(encodedBytes, 4820, 26);
		}
		internal static string LookupText265() {
			return textEncoding.GetString(encodedBytes, 4664, 26);
		}
		/// <summary>
		/// Covers 10752 to 10805 (27 units), starting where LookupText278 ends.
		/// </summary>
		internal static string LookupText266() {
			return textEncoding.GetString(encodedBytes, 10752, 54);
		}
		internal static string LookupText267() {
			return textEncoding.GetString(encodedBytes, 6638, 8);
		}
		internal static string LookupText268() {
			return textEncoding.GetString(encodedBytes, 6710, 12);
		}
		internal static string LookupText269() {
			return textEncoding.GetString(encodedBytes, 6764, 10);
		}
		/// <summary>
		/// Covers 6820 to 6825, between LookupText072 and Fragment6826Len24.
		/// </summary>
		internal static string LookupText270() {
			return textEncoding.GetString(encodedBytes, 6820, 6);
		}
		/// <summary>
		/// Covers 7340 to 7343, in a run 7310 → 7334 → 7340 → 7344 → 7372.
		/// </summary>
		internal static string LookupText271() {
			return textEncoding.GetString(encodedBytes, 7340, 4);
		}
		internal static string LookupText272() {
			return textEncoding.GetString(encodedBytes, 13892, 16);
		}
		internal static string LookupText273() {
			return textEncoding.GetString(encodedBytes, 7244, 26);
		}
		/// <summary>
		/// Covers 7076 to 7097. Fragment7040Len24 ends at 7064, so 12 bytes lie between that reader
		/// and this one.
		/// </summary>
		internal static string LookupText274() {
			return textEncoding.GetString(encodedBytes, 7076, 22);
		}
		internal static string LookupText275() {
			return textEncoding.GetString(encodedBytes, 6956, 14);
		}
		internal static string LookupText276() {
			return textEncoding.GetString(encodedBytes, 7676, 26);
		}
		/// <summary>
		/// Covers 8138 to 8201 (32 units); LookupText071 starts at 8202.
		/// </summary>
		internal static string LookupText277() {
			return textEncoding.GetString(encodedBytes, 8138, 64);
		}
		/// <summary>
		/// Covers 10716 to 10751; LookupText266 starts at 10752.
		/// </summary>
		internal static string LookupText278() {
			return textEncoding.GetString(encodedBytes, 10716, 36);
		}
		/// <summary>
		/// Covers 10366 to 10369, between ReadTextAt10334Length32 and ReadTextAt10370Length14.
		/// </summary>
		internal static string LookupText279() {
			return textEncoding.GetString(encodedBytes, 10366, 4);
		}
		internal static string LookupText280() {
			return textEncoding.GetString(encodedBytes, 11318, 10);
		}
		/// <summary>
		/// Covers 12824 to 12829, between ReadTextAt12816Length8 and LookupText043.
		/// </summary>
		internal static string LookupText281() {
			return textEncoding.GetString(encodedBytes, 12824, 6);
		}
		internal static string LookupText282() {
			return textEncoding.GetString(encodedBytes, 13350, 34);
		}
		/// <summary>
		/// Covers 682 to 685, inside LookupText153's range (674 to 731); its two units are units 5
		/// and 6 of that result.
		/// </summary>
		internal static string LookupText283() {
			return textEncoding.GetString(encodedBytes, 682, 4);
		}
		/// <summary>
		/// Covers 13662 to 13725 (32 units), starting where ReadTextAt13648Length14 ends.
		/// </summary>
		internal static string LookupText284() {
			return textEncoding.GetString(encodedBytes, 13662, 64);
		}
		internal static string LookupText285() {
			return textEncoding.GetString(encodedBytes, 19446, 4);
		}
		internal static string LookupText286() {
			return textEncoding.GetString(encodedBytes, 19432, 4);
		}
		internal static string LookupText287() {
			return textEncoding.GetString(encodedBytes, 15420, 16);
		}
		internal static string LookupText288() {
			return textEncoding.GetString(encodedBytes, 15324, 16);
		}
		internal static string LookupText289() {
			return textEncoding.GetString(encodedBytes, 15244, 18);
		}
		/// <summary>
		/// Covers 15174 to 15191, closing the run that starts with LookupText028 at 15100.
		/// </summary>
		internal static string LookupText290() {
			return textEncoding.GetString(encodedBytes, 15174, 18);
		}
		internal static string LookupText291() {
			return textEncoding.GetString(encodedBytes, 15062, 14);
		}
		internal static string LookupText292() {
			return textEncoding.GetString(encodedBytes, 14938, 14);
		}
		internal static string LookupText293() {
			return textEncoding.GetString(encodedBytes, 14842, 16);
		}
		/// <summary>
		/// Covers 14742 to 14757; LookupText030 starts at 14758.
		/// </summary>
		internal static string LookupText294() {
			return textEncoding.GetString(encodedBytes, 14742, 16);
		}
		internal static string LookupText295() {
			return textEncoding.GetString(encodedBytes, 14614, 18);
		}
		internal static string LookupText296() {
			return textEncoding.GetString(encodedBytes, 6374, 18);
		}
		internal static string LookupText297() {
			return textEncoding.GetString(encodedBytes, 14470, 14);
		}
		/// <summary>
		/// Covers 14420 to 14433, between LookupText033 and ReadTextAt14434Length6.
		/// </summary>
		internal static string LookupText298() {
			return textEncoding.GetString(encodedBytes, 14420, 14);
		}
		internal static string LookupText299() {
			return textEncoding.GetString(encodedBytes, 14324, 16);
		}
		internal static string LookupText300() {
			return textEncoding.GetString(encodedBytes, 14208, 16);
		}
		/// <summary>
		/// Covers 14172 to 14189. It opens a run 14172 → 14190 → 14196 → 14202 → 14208 → 14224 of
		/// five readers ending with LookupText300.
		/// </summary>
		internal static string LookupText301() {
			return textEncoding.GetString(encodedBytes, 14172, 18);
		}
		/// <summary>
		/// Covers 14068 to 14085, after ReadTextAt14056Length6 and ReadTextAt14062Length6;
		/// Fragment14086Len14 follows.
		/// </summary>
		internal static string LookupText302() {
			return textEncoding.GetString(encodedBytes, 14068, 18);
		}
		internal static string LookupText303() {
			return textEncoding.GetString(encodedBytes, 14018, 16);
		}
		internal static string LookupText304() {
			return textEncoding.GetString(encodedBytes, 13920, 16);
		}
		/// <summary>
		/// Covers 13828 to 13837, between ReadTextAt13818Length10 and ReadTextAt13838Length4.
		/// </summary>
		internal static string LookupText305() {
			return textEncoding.GetString(encodedBytes, 13828, 10);
		}
		internal static string LookupText306() {
			return textEncoding.GetString(encodedBytes, 17230, 4);
		}
		internal static string LookupText307() {
			return textEncoding.GetString(encodedBytes, 17202, 4);
		}
		internal static string LookupText308() {
			return textEncoding.GetString(encodedBytes, 14196, 4);
		}
		internal static string LookupText309() {
			return textEncoding.GetString(encodedBytes, 7796, 4);
		}
		/// <summary>
		/// Covers 17046 to 17051, in a run 17046 → 17052 → 17068 → 17084 → 17108 through two
		/// 16-byte readers and Fragment17084Len24.
		/// </summary>
		internal static string LookupText310() {
			return textEncoding.GetString(encodedBytes, 17046, 6);
		}
		internal static string LookupText311() {
			return textEncoding.GetString(encodedBytes, 16972, 6);
		}
		/// <summary>
		/// Covers 12556 to 12561. It lies in one of the longest unbroken runs here, 12488 → 12498 →
		/// 12504 → 12514 → 12540 → 12550 → 12556 → 12562 → 12574 → 12586 → 12600 → 12606 → 12614.
		/// </summary>
		internal static string LookupText312() {
			return textEncoding.GetString(encodedBytes, 12556, 6);
		}
		internal static string LookupText313() {
			return textEncoding.GetString(encodedBytes, 16882, 12);
		}
		internal static string LookupText314() {
			return textEncoding.GetString(encodedBytes, 16792, 12);
		}
		/// <summary>
		/// Covers 16700 to 16711, starting where LookupText016 ends.
		/// </summary>
		internal static string LookupText315() {
			return textEncoding.GetString(encodedBytes, 16700, 12);
		}
		internal static string LookupText316() {
			return textEncoding.GetString(encodedBytes, 16614, 12);
		}
		/// <summary>
		/// Covers 16508 to 16519 and closes the run that starts at 16378 with LookupText110.
		/// </summary>
		internal static string LookupText317() {
			return textEncoding.GetString(encodedBytes, 16508, 12);
		}
		internal static string LookupText318() {
			return textEncoding.GetString(encodedBytes, 13222, 12);
		}
		/// <summary>
		/// Covers 16404 to 16413, between LookupText018 and ReadTextAt16414Length20.
		/// </summary>
		internal static string LookupText319() {
			return textEncoding.GetString(encodedBytes, 16404, 10);
		}
		/// <summary>
		/// Covers 20582 to 20591; LookupText150 starts at 20592.
		/// </summary>
		internal static string LookupText320() {
			return textEncoding.GetString(encodedBytes, 20582, 10);
		}
		internal static string LookupText321() {
			return textEncoding.GetString(encodedBytes, 16264, 10);
		}
		internal static string LookupText322() {
			return textEncoding.GetString(encodedBytes, 16146, 10);
		}
		/// <summary>
		/// Covers 16044 to 16053, in a run 16044 → 16054 → 16068 → 16080 → 16106 → 16122 that
		/// includes LookupText352 and LookupText020.
		/// </summary>
		internal static string LookupText323() {
			return textEncoding.GetString(encodedBytes, 16044, 10);
		}
		/// <summary>
		/// Covers 16010 to 16019 and closes the run from LookupText204 at 15956.
		/// </summary>
		internal static string LookupText324() {
			return textEncoding.GetString(encodedBytes, 16010, 10);
		}
		/// <summary>
		/// Covers 15898 to 15909, between ReadTextAt15890Length8 and LookupText021.
		/// </summary>
		internal static string LookupText325() {
			return textEncoding.GetString(encodedBytes, 15898, 12);
		}
		/// <summary>
		/// Covers 15854 to 15865 and opens the run that reaches LookupText021 at 15924.
		/// </summary>
		internal static string LookupText326() {
			return textEncoding.GetString(encodedBytes, 15854, 12);
		}
		internal static string LookupText327() {
			return textEncoding.GetString(encodedBytes, 15814, 12);
		}
		/// <summary>
		/// Covers 15726 to 15737, then ReadTextAt15738Length12 and the LookupText022/023 pair
		/// follow without a gap.
		/// </summary>
		internal static string LookupText328() {
			return textEncoding.GetString(encodedBytes, 15726, 12);
		}
		internal static string LookupText329() {
			return textEncoding.GetString(encodedBytes, 13942, 12);
		}
		internal static string LookupText330() {
			return textEncoding.GetString(encodedBytes, 14566, 12);
		}
		/// <summary>
		/// Reads 15556 to 15565; LookupText332 reads its last 8 bytes, so that result is this one
		/// without the first unit.
		/// </summary>
		internal static string LookupText331() {
			return textEncoding.GetString(encodedBytes, 15556, 10);
		}
		/// <summary>
		/// Covers 15558 to 15565, the tail of LookupText331's range; both ranges end at 15566.
		/// </summary>
		internal static string LookupText332() {
			return textEncoding.GetString(encodedBytes, 15558, 8);
		}
		/// <summary>
		/// Reads one unit at 658 to 659, the first unit of ReadTextAt658Length16.
		/// </summary>
		internal static string LookupText333() {
			return textEncoding.GetString(encodedBytes, 658, 2);
		}
		/// <summary>
		/// Covers 17532 to 17583 (26 units), in a run 17500 → 17504 → 17528 → 17532 → 17584.
		/// </summary>
		internal static string LookupText334() {
			return textEncoding.GetString(encodedBytes, 17532, 52);
		}
		/// <summary>
		/// Covers 4474 to 4525, between ReadTextAt4440Length34 and LookupText173.
		/// </summary>
		internal static string LookupText335() {
			return textEncoding.GetString(encodedBytes, 4474, 52);
		}
		/// <summary>
		/// Covers 17622 to 17637; LookupText010 starts at 17638.
		/// </summary>
		internal static string LookupText336() {
			return textEncoding.GetString(encodedBytes, 17622, 16);
		}
		internal static string LookupText337() {
			return textEncoding.GetString(encodedBytes, 19502, 4);
		}
		internal static string LookupText338() {
			return textEncoding.GetString(encodedBytes, 19458, 6);
		}
		internal static string LookupText339() {
			return textEncoding.GetString(encodedBytes, 19436, 6);
		}
		internal static string LookupText340() {
			return textEncoding.GetString(encodedBytes, 19058, 4);
		}
		/// <summary>
		/// Covers 5130 to 5133, in a run 5106 → 5118 → 5126 → 5130 → 5134.
		/// </summary>
		internal static string LookupText341() {
			return textEncoding.GetString(encodedBytes, 5130, 4);
		}
		/// <summary>
		/// Covers 1050 to 1055. ReadTextAt1050Length2 and ReadTextAt1054Length2 read its first and
		/// last units, and LookupText381 starts at 1056.
		/// </summary>
		internal static string LookupText342() {
			return textEncoding.GetString(encodedBytes, 1050, 6);
		}
		internal static string LookupText343() {
			return textEncoding.GetString(encodedBytes, 19344, 6);
		}
		internal static string LookupText344() {
			return textEncoding.GetString(encodedBytes, 19204, 4);
		}
		/// <summary>
		/// Covers 19120 to 19123, the last 4 bytes of LookupText347's range, so its result is that
		/// reader's last two units.
		/// </summary>
		internal static string LookupText345() {
			return textEncoding.GetString(encodedBytes, 19120, 4);
		}
		internal static string LookupText346() {
			return textEncoding.GetString(encodedBytes, 19060, 4);
		}
		/// <summary>
		/// Reads 19118 to 19123, starting where ReadTextAt19098Length20 ends; its last two units
		/// are LookupText345's result.
		/// </summary>
		internal static string LookupText347() {
			return textEncoding.GetString(encodedBytes, 19118, 6);
		}
		/// <summary>
		/// Reads 6 bytes from 19058; LookupText340 reads the first 4 and LookupText346 the last 4,
		/// and Fragment19042Len16 ends at 19058.
		/// </summary>
		internal static string LookupText348() {
			return textEncoding.GetString(encodedBytes, 19058, 6);
		}
		/// <summary>
		/// Reads 6 bytes from 19204; LookupText344 reads the first 4.
		/// </summary>
		internal static string LookupText349() {
			return textEncoding.GetString(encodedBytes, 19204, 6);
		}
		/// <summary>
		/// Covers 22948 to 22953; LookupText139 starts at 22954.
		/// </summary>
		internal static string LookupText350() {
			return textEncoding.GetString(encodedBytes, 22948, 6);
		}
		/// <summary>
		/// Covers 18932 to 18943 and closes the run from LookupText002 at 18888.
		/// </summary>
		internal static string LookupText351() {
			return textEncoding.GetString(encodedBytes, 18932, 12);
		}
		/// <summary>
		/// Covers 16054 to 16067, between LookupText323 and ReadTextAt16068Length12.
		/// </summary>
		internal static string LookupText352() {
			return textEncoding.GetString(encodedBytes, 16054, 14);
		}
		internal static string LookupText353() {
			return textEncoding.GetString(encodedBytes, 18794, 14);
		}
		internal static string LookupText354() {
			return textEncoding.GetString(encodedBytes, 14830, 12);
		}
		/// <summary>
		/// Covers 18560 to 18573, starting where LookupText256 ends.
		/// </summary>
		internal static string LookupText355() {
			return textEncoding.GetString(encodedBytes, 18560, 14);
		}
		/// <summary>
		/// Covers 18506 to 18519; ReadTextAt18520Length12 starts at 18520.
		/// </summary>
		internal static string LookupText356() {
			return textEncoding.GetString(encodedBytes, 18506, 14);
		}
		/// <summary>
		/// Covers 13636 to 13647, the last 12 bytes of LookupText039's range; both end at 13648.
		/// </summary>
		internal static string LookupText357() {
			return textEncoding.GetString(encodedBytes, 13636, 12);
		}
		internal static string LookupText358() {
			return textEncoding.GetString(encodedBytes, 13126, 14);
		}
		/// <summary>
		/// Covers 2076 to 2083, inside LookupText044's range (2060 to 2085); its four units are
		/// units 9 to 12 of that result.
		/// </summary>
		internal static string LookupText359() {
			return textEncoding.GetString(encodedBytes, 2076, 8);
		}
		internal static string LookupText360() {
			return textEncoding.GetString(encodedBytes, 1784, 8);
		}
		/// <summary>
		/// Covers 18204 to 18237; ReadTextAt18238Length12 starts at 18238.
		/// </summary>
		internal static string LookupText361() {
			return textEncoding.GetString(encodedBytes, 18204, 34);
		}
		/// <summary>
		/// Covers 4718 to 4741; ReadTextAt4742Length4 starts at 4742, and ReadTextAt4706Length8
		/// ends at 4714, four bytes before this range.
		/// </summary>
		internal static string LookupText362() {
			return textEncoding.GetString(encodedBytes, 4718, 24);
		}
		internal static string LookupText363() {
			return textEncoding.GetString(encodedBytes, 4568, 24);
		}
		/// <summary>
		/// Covers 4300 to 4323, between ReadTextAt4284Length16 and LookupText168.
		/// </summary>
		internal static string LookupText364() {
			return textEncoding.GetString(encodedBytes, 4300, 24);
		}
		/// <summary>
		/// Covers 4126 to 4149, between LookupText169 and ReadTextAt4150Length52.
		/// </summary>
		internal static string LookupText365() {
			return textEncoding.GetString(encodedBytes, 4126, 24);
		}
		/// <summary>
		/// Covers 3962 to 3985, in a run 3934 → 3946 → 3962 → 3986 → 4018.
		/// </summary>
		internal static string LookupText366() {
			return textEncoding.GetString(encodedBytes, 3962, 24);
		}
		/// <summary>
		/// Covers 3758 to 3781, between ReadTextAt3752Length6 and ReadTextAt3782Length42.
		/// </summary>
		internal static string LookupText367() {
			return textEncoding.GetString(encodedBytes, 3758, 24);
		}
		/// <summary>
		/// Covers 3616 to 3639; LookupText171 starts at 3640.
		/// </summary>
		internal static string LookupText368() {
			return textEncoding.GetString(encodedBytes, 3616, 24);
		}
		/// <summary>
		/// Covers 3486 to 3509, in a run 3402 → 3446 → 3462 → 3486 → 3510 → 3536 → 3542 → 3560 of
		/// seven readers.
		/// </summary>
		internal static string LookupText369() {
			return textEncoding.GetString(encodedBytes, 3486, 24);
		}
		internal static string LookupText370() {
			return textEncoding.GetString(encodedBytes, 3352, 24);
		}
		/// <summary>
		/// Covers 3258 to 3281, in a run 3238 → 3258 → 3282 → 3298 → 3330.
		/// </summary>
		internal static string LookupText371() {
			return textEncoding.GetString(encodedBytes, 3258, 24);
		}
		/// <summary>
		/// Covers 3050 to 3073; Fragment3032Len18 ends at 3050.
		/// </summary>
		internal static string LookupText372() {
			return textEncoding.GetString(encodedBytes, 3050, 24);
		}
		internal static string LookupText373() {
			return textEncoding.GetString(encodedBytes, 2778, 24);
		}
		/// <summary>
		/// Covers 2384 to 2399, between ReadTextAt2346Length38 and ReadTextAt2400Length24.
		/// </summary>
		internal static string LookupText374() {
			return textEncoding.GetString(encodedBytes, 2384, 16);
		}
		/// <summary>
		/// Covers 2292 to 2309, starting where ReadTextAt2262Length30 ends.
		/// </summary>
		internal static string LookupText375() {
			return textEncoding.GetString(encodedBytes, 2292, 18);
		}
		internal static string LookupText376() {
			return textEncoding.GetString(encodedBytes, 2184, 18);
		}
		/// <summary>
		/// Covers 2002 to 2021; ReadTextAt2022Length8 starts at 2022.
		/// </summary>
		internal static string LookupText377() {
			return textEncoding.GetString(encodedBytes, 2002, 20);
		}
		/// <summary>
		/// Covers 1528 to 1549 and closes the run from LookupText151 at 1440.
		/// </summary>
		internal static string LookupText378() {
			return textEncoding.GetString(encodedBytes, 1528, 22);
		}
		internal static string LookupText379() {
			return textEncoding.GetString(encodedBytes, 1318, 22);
		}
		/// <summary>
		/// Covers 1212 to 1233, between ReadTextAt1172Length40 and LookupText227.
		/// </summary>
		internal static string LookupText380() {
			return textEncoding.GetString(encodedBytes, 1212, 22);
		}
		/// <summary>
		/// Covers 1056 to 1077, after LookupText342 and before LookupText152.
		/// </summary>
		internal static string LookupText381() {
			return textEncoding.GetString(encodedBytes, 1056, 22);
		}
		internal static string LookupText382() {
			return textEncoding.GetString(encodedBytes, 968, 22);
		}
		internal static string LookupText383() {
			return textEncoding.GetString(encodedBytes, 770, 22);
		}
		/// <summary>
		/// Covers 502 to 523, in a run 340 → 488 → 502 → 524 that starts with
		/// ReadTextAt340Length148.
		/// </summary>
		internal static string LookupText384() {
			return textEncoding.GetString(encodedBytes, 502, 22);
		}
		/// <summary>
		/// Covers 304 to 325, starting where LookupText009 ends; ReadTextAt312Length2 reads one of
		/// its units.
		/// </summary>
		internal static string LookupText385() {
			return textEncoding.GetString(encodedBytes, 304, 22);
		}
		/// <summary>
		/// Covers 126 to 147; ReadTextAt134Length2 reads its fifth unit, and LookupText140 starts
		/// at 148.
		/// </summary>
		internal static string LookupText386() {
			return textEncoding.GetString(encodedBytes, 126, 22);
		}
		/// <summary>
		/// Covers 4618 to 4639, in a run 4606 → 4618 → 4640 → 4664 → 4690 that ends with
		/// LookupText265.
		/// </summary>
		internal static string LookupText387() {
			return textEncoding.GetString(encodedBytes, 4618, 22);
		}
		/// <summary>
		/// Covers 12202 to 12223, between LookupText048 and ReadTextAt12224Length10.
		/// </summary>
		internal static string LookupText388() {
			return textEncoding.GetString(encodedBytes, 12202, 22);
		}
		/// <summary>
		/// Covers 23182 to 23203, between LookupText127 and ReadTextAt23204Length42.
		/// </summary>
		internal static string LookupText389() {
			return textEncoding.GetString(encodedBytes, 23182, 22);
		}
		/// <summary>
		/// Covers 22746 to 22761; LookupText136 starts at 22762.
		/// </summary>
		internal static string LookupText390() {
			return textEncoding.GetString(encodedBytes, 22746, 16);
		}
		/// <summary>
		/// Covers 22596 to 22611; ReadTextAt22612Length30 starts at 22612.
		/// </summary>
		internal static string LookupText391() {
			return textEncoding.GetString(encodedBytes, 22596, 16);
		}
		internal static string LookupText392() {
			return textEncoding.GetString(encodedBytes, 22544, 18);
		}
		/// <summary>
		/// Covers 22014 to 22037, starting where LookupText113 ends.
		/// </summary>
		internal static string LookupText393() {
			return textEncoding.GetString(encodedBytes, 22014, 24);
		}
		/// <summary>
		/// Covers 21966 to 21989; LookupText114 starts at 21990.
		/// </summary>
		internal static string LookupText394() {
			return textEncoding.GetString(encodedBytes, 21966, 24);
		}
		internal static string LookupText395() {
			return textEncoding.GetString(encodedBytes, 21832, 24);
		}
		/// <summary>
		/// The first of many readers that pass offset 0 and count 0. With a zero count GetString
		/// reads no bytes and returns a zero-length string, whatever the block holds, and index 0
		/// with count 0 is always in range. Giving one of these readers text means choosing a
		/// nonzero range that ends at or before byte 23434.
		/// </summary>
		internal static string AdjustedPointsParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string AnchorageText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string AngleFormatText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string AxisIndexSeparator() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string AxisLabelSuffix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string BaseLevelParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string BeamTypeDropHaunchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string BeamTypePlainText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string BuzaiParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string BuzaiParameterName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string BuzaiTypeText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ConcreteParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ConcreteStrengthParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ConfFileNameText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string CoordinateParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string CoverDownParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string CoverLeftParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string CoverRightParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string CoverUpParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string DeckNameDefault() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string DefaultMarkPrefixText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string EnvironmentText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string EtaFragment() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		/// <summary>
		/// The sixty numbered readers from here to ExtraParamName60 all pass offset 0 and count 0,
		/// so they return equal zero-length strings; callers cannot tell them apart by value.
		/// </summary>
		internal static string ExtraParamName01() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName02() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName03() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName04() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName05() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName06() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName07() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName08() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName09() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName10() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName11() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName12() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName13() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName14() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName15() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName16() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName17() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName18() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName19() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName20() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName21() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName22() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName23() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName24() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName25() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName26() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName27() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName28() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName29() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName30() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName31() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName32() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName33() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName34() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName35() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName36() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName37() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName38() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName39() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName40() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName41() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName42() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName43() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName44() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName45() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName46() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName47() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName48() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName49() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName50() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName51() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName52() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName53() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName54() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName55() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName56() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName57() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName58() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName59() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ExtraParamName60() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FamilyParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FolderSuffix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FootingOffsetXParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FootingOffsetYParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FootingSizeXParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FootingSizeYParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		/// <summary>
		/// Readers named Fragment followed by two numbers pass the first number as the byte offset
		/// and the second as the byte count, so Fragment10202Len12 reads 10202 to 10213, six units.
		/// This one starts where ReadTextAt10162Length40 ends.
		/// </summary>
		internal static string Fragment10202Len12() {
			return textEncoding.GetString(encodedBytes, 10202, 12);
		}
		internal static string Fragment10230Len12() {
			return textEncoding.GetString(encodedBytes, 10230, 12);
		}
		internal static string Fragment10280Len2() {
			return textEncoding.GetString(encodedBytes, 10280, 2);
		}
		/// <summary>
		/// Covers 10322 to 10333, one link in the run 10294 → 10322 → 10334 → 10366 → 10370 → 10384
		/// → 10388 → 10396.
		/// </summary>
		internal static string Fragment10322Len12() {
			return textEncoding.GetString(encodedBytes, 10322, 12);
		}
		/// <summary>
		/// Covers 10384 to 10387; Fragment10388Len8 starts at the next byte and ends at 10396,
		/// where LookupText208 and LookupText241 start.
		/// </summary>
		internal static string Fragment10384Len4() {
			return textEncoding.GetString(encodedBytes, 10384, 4);
		}
		internal static string Fragment10388Len8() {
			return textEncoding.GetString(encodedBytes, 10388, 8);
		}
		internal static string Fragment10502Len8() {
			return textEncoding.GetString(encodedBytes, 10502, 8);
		}
		/// <summary>
		/// Reads 20 bytes from 11318; LookupText280 reads the first 10, and LookupText202 and
		/// LookupText237 start at 11338, where this range ends.
		/// </summary>
		internal static string Fragment11318Len20() {
			return textEncoding.GetString(encodedBytes, 11318, 20);
		}
		/// <summary>
		/// Covers 11468 to 11487; ReadTextAt11488Length12 and LookupText236 follow without a gap.
		/// </summary>
		internal static string Fragment11468Len20() {
			return textEncoding.GetString(encodedBytes, 11468, 20);
		}
		internal static string Fragment11584Len20() {
			return textEncoding.GetString(encodedBytes, 11584, 20);
		}
		internal static string Fragment11688Len20() {
			return textEncoding.GetString(encodedBytes, 11688, 20);
		}
		internal static string Fragment12334Len10() {
			return textEncoding.GetString(encodedBytes, 12334, 10);
		}
		internal static string Fragment12400Len10() {
			return textEncoding.GetString(encodedBytes, 12400, 10);
		}
		/// <summary>
		/// Covers 12488 to 12497 and opens the long run that ends at 12614 with
		/// ReadTextAt12606Length8.
		/// </summary>
		internal static string Fragment12488Len10() {
			return textEncoding.GetString(encodedBytes, 12488, 10);
		}
		internal static string Fragment12540Len10() {
			return textEncoding.GetString(encodedBytes, 12540, 10);
		}
		/// <summary>
		/// Covers 12562 to 12573, between LookupText312 and ReadTextAt12574Length12.
		/// </summary>
		internal static string Fragment12562Len12() {
			return textEncoding.GetString(encodedBytes, 12562, 12);
		}
		internal static string Fragment12862Len14() {
			return textEncoding.GetString(encodedBytes, 12862, 14);
		}
		/// <summary>
		/// Covers 13564 to 13583; ReadTextAt13526Length30 ends at 13556, eight bytes before this
		/// range.
		/// </summary>
		internal static string Fragment13564Len20() {
			return textEncoding.GetString(encodedBytes, 13564, 20);
		}
		internal static string Fragment14086Len14() {
			return textEncoding.GetString(encodedBytes, 14086, 14);
		}
		internal static string Fragment14662Len16() {
			return textEncoding.GetString(encodedBytes, 14662, 16);
		}
		internal static string Fragment15646Len14() {
			return textEncoding.GetString(encodedBytes, 15646, 14);
		}
		internal static string Fragment15874Len16() {
			return textEncoding.GetString(encodedBytes, 15874, 16);
		}
		internal static string Fragment15982Len16() {
			return textEncoding.GetString(encodedBytes, 15982, 16);
		}
		internal static string Fragment16106Len16() {
			return textEncoding.GetString(encodedBytes, 16106, 16);
		}
		internal static string Fragment16460Len24() {
			return textEncoding.GetString(encodedBytes, 16460, 24);
		}
		/// <summary>
		/// Covers 16576 to 16589; Fragment16590Len24 starts at 16590 and opens the run that reaches
		/// 16712.
		/// </summary>
		internal static string Fragment16576Len14() {
			return textEncoding.GetString(encodedBytes, 16576, 14);
		}
		internal static string Fragment16590Len24() {
			return textEncoding.GetString(encodedBytes, 16590, 24);
		}
		internal static string Fragment16746Len24() {
			return textEncoding.GetString(encodedBytes, 16746, 24);
		}
		internal static string Fragment16908Len24() {
			return textEncoding.GetString(encodedBytes, 16908, 24);
		}
		/// <summary>
		/// Reads bytes 16 to 19, which are the first two units of ReadTextAt16Length52;
		/// ReadTextAt16Length2 reads only the first of them.
		/// </summary>
		internal static string Fragment16Len4() {
			return textEncoding.GetString(encodedBytes, 16, 4);
		}
		internal static string Fragment17084Len24() {
			return textEncoding.GetString(encodedBytes, 17084, 24);
		}
		internal static string Fragment17314Len20() {
			return textEncoding.GetString(encodedBytes, 17314, 20);
		}
		internal static string Fragment17402Len24() {
			return textEncoding.GetString(encodedBytes, 17402, 24);
		}
		internal static string Fragment17504Len24() {
			return textEncoding.GetString(encodedBytes, 17504, 24);
		}
		/// <summary>
		/// Reads one unit at 1782 to 1783, the last unit of LookupText025 and the ninth of
		/// LookupText031.
		/// </summary>
		internal static string Fragment1782Len2() {
			return textEncoding.GetString(encodedBytes, 1782, 2);
		}
		internal static string Fragment18848Len16() {
			return textEncoding.GetString(encodedBytes, 18848, 16);
		}
		internal static string Fragment18916Len16() {
			return textEncoding.GetString(encodedBytes, 18916, 16);
		}
		/// <summary>
		/// Covers 19042 to 19057; LookupText340 and LookupText348 start at 19058.
		/// </summary>
		internal static string Fragment19042Len16() {
			return textEncoding.GetString(encodedBytes, 19042, 16);
		}
		internal static string Fragment19228Len16() {
			return textEncoding.GetString(encodedBytes, 19228, 16);
		}
		internal static string Fragment19856Len24() {
			return textEncoding.GetString(encodedBytes, 19856, 24);
		}
		internal static string Fragment20026Len24() {
			return textEncoding.GetString(encodedBytes, 20026, 24);
		}
		/// <summary>
		/// Covers 20436 to 20477 (21 units); no other reader's range touches it.
		/// </summary>
		internal static string Fragment20436Len42() {
			return textEncoding.GetString(encodedBytes, 20436, 42);
		}
		internal static string Fragment23054Len8() {
			return textEncoding.GetString(encodedBytes, 23054, 8);
		}
		internal static string Fragment23120Len8() {
			return textEncoding.GetString(encodedBytes, 23120, 8);
		}
		internal static string Fragment23332Len28() {
			return textEncoding.GetString(encodedBytes, 23332, 28);
		}
		/// <summary>
		/// Covers 23398 to 23407, starting where LookupText143 ends.
		/// </summary>
		internal static string Fragment23398Len10() {
			return textEncoding.GetString(encodedBytes, 23398, 10);
		}
		internal static string Fragment2464Len16() {
			return textEncoding.GetString(encodedBytes, 2464, 16);
		}
		internal static string Fragment2662Len12() {
			return textEncoding.GetString(encodedBytes, 2662, 12);
		}
		internal static string Fragment290Len2() {
			return textEncoding.GetString(encodedBytes, 290, 2);
		}
		internal static string Fragment3032Len18() {
			return textEncoding.GetString(encodedBytes, 3032, 18);
		}
		internal static string Fragment3238Len20() {
			return textEncoding.GetString(encodedBytes, 3238, 20);
		}
		internal static string Fragment3510Len26() {
			return textEncoding.GetString(encodedBytes, 3510, 26);
		}
		internal static string Fragment3542Len18() {
			return textEncoding.GetString(encodedBytes, 3542, 18);
		}
		internal static string Fragment3670Len18() {
			return textEncoding.GetString(encodedBytes, 3670, 18);
		}
		internal static string Fragment3892Len2() {
			return textEncoding.GetString(encodedBytes, 3892, 2);
		}
		internal static string Fragment3934Len2() {
			return textEncoding.GetString(encodedBytes, 3934, 2);
		}
		internal static string Fragment4054Len8() {
			return textEncoding.GetString(encodedBytes, 4054, 8);
		}
		internal static string Fragment448Len2() {
			return textEncoding.GetString(encodedBytes, 448, 2);
		}
		internal static string Fragment4704Len2() {
			return textEncoding.GetString(encodedBytes, 4704, 2);
		}
		internal static string Fragment488Len14() {
			return textEncoding.GetString(encodedBytes, 488, 14);
		}
		internal static string Fragment5106Len12() {
			return textEncoding.GetString(encodedBytes, 5106, 12);
		}
		internal static string Fragment5698Len12() {
			return textEncoding.GetString(encodedBytes, 5698, 12);
		}
		internal static string Fragment5926Len12() {
			return textEncoding.GetString(encodedBytes, 5926, 12);
		}
		internal static string Fragment6102Len6() {
			return textEncoding.GetString(encodedBytes, 6102, 6);
		}
		/// <summary>
		/// Covers 6244 to 6251, the last 8 bytes of ReadTextAt6240Length12's range; both end at
		/// 6252.
		/// </summary>
		internal static string Fragment6244Len8() {
			return textEncoding.GetString(encodedBytes, 6244, 8);
		}
		internal static string Fragment6396Len6() {
			return textEncoding.GetString(encodedBytes, 6396, 6);
		}
		internal static string Fragment6596Len24() {
			return textEncoding.GetString(encodedBytes, 6596, 24);
		}
		internal static string Fragment6686Len24() {
			return textEncoding.GetString(encodedBytes, 6686, 24);
		}
		internal static string Fragment6826Len24() {
			return textEncoding.GetString(encodedBytes, 6826, 24);
		}
		internal static string Fragment7040Len24() {
			return textEncoding.GetString(encodedBytes, 7040, 24);
		}
		internal static string Fragment7194Len24() {
			return textEncoding.GetString(encodedBytes, 7194, 24);
		}
		internal static string Fragment7310Len24() {
			return textEncoding.GetString(encodedBytes, 7310, 24);
		}
		/// <summary>
		/// Reads 7426 to 7441; Fragment7432Len10 reads its last 10 bytes, so that result is this
		/// one without the first three units.
		/// </summary>
		internal static string Fragment7426Len16() {
			return textEncoding.GetString(encodedBytes, 7426, 16);
		}
		/// <summary>
		/// Covers 7432 to 7441, the tail of Fragment7426Len16's range.
		/// </summary>
		internal static string Fragment7432Len10() {
			return textEncoding.GetString(encodedBytes, 7432, 10);
		}
		internal static string Fragment7468Len24() {
			return textEncoding.GetString(encodedBytes, 7468, 24);
		}
		internal static string Fragment7644Len24() {
			return textEncoding.GetString(encodedBytes, 7644, 24);
		}
		internal static string Fragment7710Len16() {
			return textEncoding.GetString(encodedBytes, 7710, 16);
		}
		internal static string Fragment7840Len16() {
			return textEncoding.GetString(encodedBytes, 7840, 16);
		}
		internal static string Fragment806Len10() {
			return textEncoding.GetString(encodedBytes, 806, 10);
		}
		internal static string Fragment8360Len14() {
			return textEncoding.GetString(encodedBytes, 8360, 14);
		}
		internal static string Fragment8474Len14() {
			return textEncoding.GetString(encodedBytes, 8474, 14);
		}
		internal static string Fragment8606Len20() {
			return textEncoding.GetString(encodedBytes, 8606, 20);
		}
		/// <summary>
		/// Covers 8798 to 8801; ReadTextAt8800Length30 starts at 8800, so the two share one unit at
		/// 8800 to 8801.
		/// </summary>
		internal static string Fragment8798Len4() {
			return textEncoding.GetString(encodedBytes, 8798, 4);
		}
		internal static string Fragment8844Len20() {
			return textEncoding.GetString(encodedBytes, 8844, 20);
		}
		internal static string Fragment9228Len18() {
			return textEncoding.GetString(encodedBytes, 9228, 18);
		}
		internal static string Fragment9342Len18() {
			return textEncoding.GetString(encodedBytes, 9342, 18);
		}
		/// <summary>
		/// Reads 9462 to 9475; Fragment9468Len8 reads its last 8 bytes.
		/// </summary>
		internal static string Fragment9462Len14() {
			return textEncoding.GetString(encodedBytes, 9462, 14);
		}
		/// <summary>
		/// Covers 9468 to 9475, the last four units of Fragment9462Len14's result.
		/// </summary>
		internal static string Fragment9468Len8() {
			return textEncoding.GetString(encodedBytes, 9468, 8);
		}
		internal static string Fragment9762Len16() {
			return textEncoding.GetString(encodedBytes, 9762, 16);
		}
		internal static string Fragment9820Len14() {
			return textEncoding.GetString(encodedBytes, 9820, 14);
		}
		internal static string Fragment9906Len14() {
			return textEncoding.GetString(encodedBytes, 9906, 14);
		}
		internal static string Fragment9984Len12() {
			return textEncoding.GetString(encodedBytes, 9984, 12);
		}
		/// <summary>
		/// The readers from here to FragmentZeta pass count 0, so each returns a zero-length string
		/// as the offset-free readers above do.
		/// </summary>
		internal static string FragmentEn() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentEnNg() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentEnNgCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentEta() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentHa() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentIota() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentKa() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentKaCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentLambda() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentMu() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentOe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentOeCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentOmicron() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentPi() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentSchwa() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentSchwaCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentSha() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentShaCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentShha() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentTheta() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentTse() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentTseCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentUStroke() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentUStrokeCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentVe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentXi() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FragmentZeta() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FugoName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FugoParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string FugoParameterName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string GetBuzaiText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string GetDepthText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string GetSymbolText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string GetWidthText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string IdentityParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string IfcTypeKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string KappaFragment() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string KeiDefaultText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LevelIndexKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LevelIndexParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LevelNameKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LevelParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LevelPrefix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupBuzaiKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupBuzaiNameText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupFlangeKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupFugoKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupHeightKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupMarkText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupMaterialKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupRadiusKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupReverseSuffix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupShapeKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupSteelKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupSymbolKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupTextSeparator() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupTextSuffix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupWebKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string LookupWidthKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MappingGroupKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MarkParameterText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaterialGuidParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdtekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdtekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdtekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdtekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxdtekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxuBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxuBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxuPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxuSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxuSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxutekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxutekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxutekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxutekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MaxutekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdtekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdtekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdtekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdtekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McdtekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McuBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McuBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McuPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McuSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McuSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McutekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McutekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McutekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McutekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string McutekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedtekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedtekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedtekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedtekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MedtekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MemberCodeText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MemberNameKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeuBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeuBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeuPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeuSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeuSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeutekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeutekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeutekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeutekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string MeutekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string OffsetParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string OpeningCoordinatesKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string OpeningIdsKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string OutlinePointsKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string OutputDepthKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PanelCodeText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PathSeparatorText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PileDiameterParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PileLengthParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PileLengthText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PointsParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string PositionText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ProjectParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RadiusBottomXAltName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RadiusBottomXName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RadiusBottomYAltName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RadiusBottomYName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadCenterDepthKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadCenterSteelKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadCenterWidthKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadDefaultConcreteClass() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadEndSteelKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadSlabThicknessKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadStartSteelKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		/// <summary>
		/// Readers named ReadTextAt pass the first number in the name as the byte offset and the
		/// number after Length as the byte count; this one reads one unit at 1008 to 1009.
		/// </summary>
		internal static string ReadTextAt1008Length2() {
			return textEncoding.GetString(encodedBytes, 1008, 2);
		}
		internal static string ReadTextAt100Length2() {
			return textEncoding.GetString(encodedBytes, 100, 2);
		}
		internal static string ReadTextAt10162Length40() {
			return textEncoding.GetString(encodedBytes, 10162, 40);
		}
		/// <summary>
		/// Covers 10334 to 10365, between Fragment10322Len12 and LookupText279.
		/// </summary>
		internal static string ReadTextAt10334Length32() {
			return textEncoding.GetString(encodedBytes, 10334, 32);
		}
		/// <summary>
		/// Covers 10370 to 10383, between LookupText279 and Fragment10384Len4.
		/// </summary>
		internal static string ReadTextAt10370Length14() {
			return textEncoding.GetString(encodedBytes, 10370, 14);
		}
		internal static string ReadTextAt10424Length14() {
			return textEncoding.GetString(encodedBytes, 10424, 14);
		}
		internal static string ReadTextAt104Length2() {
			return textEncoding.GetString(encodedBytes, 104, 2);
		}
		internal static string ReadTextAt1050Length2() {
			return textEncoding.GetString(encodedBytes, 1050, 2);
		}
		internal static string ReadTextAt10510Length32() {
			return textEncoding.GetString(encodedBytes, 10510, 32);
		}
		internal static string ReadTextAt1054Length2() {
			return textEncoding.GetString(encodedBytes, 1054, 2);
		}
		internal static string ReadTextAt10568Length12() {
			return textEncoding.GetString(encodedBytes, 10568, 12);
		}
		internal static string ReadTextAt10594Length12() {
			return textEncoding.GetString(encodedBytes, 10594, 12);
		}
		internal static string ReadTextAt10634Length26() {
			return textEncoding.GetString(encodedBytes, 10634, 26);
		}
		internal static string ReadTextAt10838Length8() {
			return textEncoding.GetString(encodedBytes, 10838, 8);
		}
		internal static string ReadTextAt10888Length22() {
			return textEncoding.GetString(encodedBytes, 10888, 22);
		}
		internal static string ReadTextAt10910Length8() {
			return textEncoding.GetString(encodedBytes, 10910, 8);
		}
		internal static string ReadTextAt10964Length16() {
			return textEncoding.GetString(encodedBytes, 10964, 16);
		}
		internal static string ReadTextAt10980Length30() {
			return textEncoding.GetString(encodedBytes, 10980, 30);
		}
		internal static string ReadTextAt11260Length14() {
			return textEncoding.GetString(encodedBytes, 11260, 14);
		}
		internal static string ReadTextAt11366Length14() {
			return textEncoding.GetString(encodedBytes, 11366, 14);
		}
		internal static string ReadTextAt11398Length50() {
			return textEncoding.GetString(encodedBytes, 11398, 50);
		}
		internal static string ReadTextAt11448Length12() {
			return textEncoding.GetString(encodedBytes, 11448, 12);
		}
		internal static string ReadTextAt11488Length12() {
			return textEncoding.GetString(encodedBytes, 11488, 12);
		}
		internal static string ReadTextAt1172Length40() {
			return textEncoding.GetString(encodedBytes, 1172, 40);
		}
		/// <summary>
		/// Covers 11748 to 11819 (36 units); LookupText234 starts at 11820.
		/// </summary>
		internal static string ReadTextAt11748Length72() {
			return textEncoding.GetString(encodedBytes, 11748, 72);
		}
		internal static string ReadTextAt11946Length14() {
			return textEncoding.GetString(encodedBytes, 11946, 14);
		}
		internal static string ReadTextAt12018Length14() {
			return textEncoding.GetString(encodedBytes, 12018, 14);
		}
		internal static string ReadTextAt12072Length12() {
			return textEncoding.GetString(encodedBytes, 12072, 12);
		}
		/// <summary>
		/// Covers 12108 to 12165 (29 units) and opens the run that reaches 12234 with
		/// ReadTextAt12224Length10.
		/// </summary>
		internal static string ReadTextAt12108Length58() {
			return textEncoding.GetString(encodedBytes, 12108, 58);
		}
		internal static string ReadTextAt12166Length12() {
			return textEncoding.GetString(encodedBytes, 12166, 12);
		}
		internal static string ReadTextAt12224Length10() {
			return textEncoding.GetString(encodedBytes, 12224, 10);
		}
		internal static string ReadTextAt12458Length18() {
			return textEncoding.GetString(encodedBytes, 12458, 18);
		}
		internal static string ReadTextAt12498Length6() {
			return textEncoding.GetString(encodedBytes, 12498, 6);
		}
		internal static string ReadTextAt12504Length10() {
			return textEncoding.GetString(encodedBytes, 12504, 10);
		}
		internal static string ReadTextAt12550Length6() {
			return textEncoding.GetString(encodedBytes, 12550, 6);
		}
		internal static string ReadTextAt12574Length12() {
			return textEncoding.GetString(encodedBytes, 12574, 12);
		}
		/// <summary>
		/// Covers 12586 to 12599; LookupText089 starts at 12600.
		/// </summary>
		internal static string ReadTextAt12586Length14() {
			return textEncoding.GetString(encodedBytes, 12586, 14);
		}
		internal static string ReadTextAt12606Length8() {
			return textEncoding.GetString(encodedBytes, 12606, 8);
		}
		internal static string ReadTextAt1260Length2() {
			return textEncoding.GetString(encodedBytes, 1260, 2);
		}
		internal static string ReadTextAt12660Length14() {
			return textEncoding.GetString(encodedBytes, 12660, 14);
		}
		internal static string ReadTextAt12678Length10() {
			return textEncoding.GetString(encodedBytes, 12678, 10);
		}
		internal static string ReadTextAt12730Length6() {
			return textEncoding.GetString(encodedBytes, 12730, 6);
		}
		internal static string ReadTextAt12736Length12() {
			return textEncoding.GetString(encodedBytes, 12736, 12);
		}
		internal static string ReadTextAt12760Length10() {
			return textEncoding.GetString(encodedBytes, 12760, 10);
		}
		internal static string ReadTextAt12774Length12() {
			return textEncoding.GetString(encodedBytes, 12774, 12);
		}
		internal static string ReadTextAt12786Length8() {
			return textEncoding.GetString(encodedBytes, 12786, 8);
		}
		internal static string ReadTextAt12816Length8() {
			return textEncoding.GetString(encodedBytes, 12816, 8);
		}
		internal static string ReadTextAt1290Length28() {
			return textEncoding.GetString(encodedBytes, 1290, 28);
		}
		internal static string ReadTextAt12924Length34() {
			return textEncoding.GetString(encodedBytes, 12924, 34);
		}
		internal static string ReadTextAt12990Length4() {
			return textEncoding.GetString(encodedBytes, 12990, 4);
		}
		internal static string ReadTextAt13212Length10() {
			return textEncoding.GetString(encodedBytes, 13212, 10);
		}
		internal static string ReadTextAt13234Length6() {
			return textEncoding.GetString(encodedBytes, 13234, 6);
		}
		internal static string ReadTextAt13266Length6() {
			return textEncoding.GetString(encodedBytes, 13266, 6);
		}
		internal static string ReadTextAt13344Length6() {
			return textEncoding.GetString(encodedBytes, 13344, 6);
		}
		internal static string ReadTextAt13384Length6() {
			return textEncoding.GetString(encodedBytes, 13384, 6);
		}
		internal static string ReadTextAt134Length2() {
			return textEncoding.GetString(encodedBytes, 134, 2);
		}
		internal static string ReadTextAt13526Length30() {
			return textEncoding.GetString(encodedBytes, 13526, 30);
		}
		internal static string ReadTextAt13592Length8() {
			return textEncoding.GetString(encodedBytes, 13592, 8);
		}
		internal static string ReadTextAt13648Length14() {
			return textEncoding.GetString(encodedBytes, 13648, 14);
		}
		/// <summary>
		/// Covers 1372 to 1415; LookupText154 reads one unit from inside it, at 1400.
		/// </summary>
		internal static string ReadTextAt1372Length44() {
			return textEncoding.GetString(encodedBytes, 1372, 44);
		}
		internal static string ReadTextAt13778Length4() {
			return textEncoding.GetString(encodedBytes, 13778, 4);
		}
		internal static string ReadTextAt13818Length10() {
			return textEncoding.GetString(encodedBytes, 13818, 10);
		}
		internal static string ReadTextAt13838Length4() {
			return textEncoding.GetString(encodedBytes, 13838, 4);
		}
		internal static string ReadTextAt13908Length8() {
			return textEncoding.GetString(encodedBytes, 13908, 8);
		}
		internal static string ReadTextAt13936Length6() {
			return textEncoding.GetString(encodedBytes, 13936, 6);
		}
		internal static string ReadTextAt13970Length6() {
			return textEncoding.GetString(encodedBytes, 13970, 6);
		}
		internal static string ReadTextAt14034Length6() {
			return textEncoding.GetString(encodedBytes, 14034, 6);
		}
		internal static string ReadTextAt14056Length6() {
			return textEncoding.GetString(encodedBytes, 14056, 6);
		}
		internal static string ReadTextAt14062Length6() {
			return textEncoding.GetString(encodedBytes, 14062, 6);
		}
		internal static string ReadTextAt14126Length6() {
			return textEncoding.GetString(encodedBytes, 14126, 6);
		}
		internal static string ReadTextAt14190Length6() {
			return textEncoding.GetString(encodedBytes, 14190, 6);
		}
		internal static string ReadTextAt14196Length6() {
			return textEncoding.GetString(encodedBytes, 14196, 6);
		}
		internal static string ReadTextAt14202Length6() {
			return textEncoding.GetString(encodedBytes, 14202, 6);
		}
		internal static string ReadTextAt14242Length6() {
			return textEncoding.GetString(encodedBytes, 14242, 6);
		}
		internal static string ReadTextAt14318Length6() {
			return textEncoding.GetString(encodedBytes, 14318, 6);
		}
		internal static string ReadTextAt14386Length14() {
			return textEncoding.GetString(encodedBytes, 14386, 14);
		}
		internal static string ReadTextAt14434Length6() {
			return textEncoding.GetString(encodedBytes, 14434, 6);
		}
		internal static string ReadTextAt14984Length44() {
			return textEncoding.GetString(encodedBytes, 14984, 44);
		}
		internal static string ReadTextAt15128Length20() {
			return textEncoding.GetString(encodedBytes, 15128, 20);
		}
		internal static string ReadTextAt15436Length12() {
			return textEncoding.GetString(encodedBytes, 15436, 12);
		}
		/// <summary>
		/// Reads 12 bytes from 15660 and ends at 15672, where LookupText024 begins;
		/// ReadTextAt15660Length4 reads its first two units.
		/// </summary>
		internal static string ReadTextAt15660Length12() {
			return textEncoding.GetString(encodedBytes, 15660, 12);
		}
		/// <summary>
		/// The first two units of ReadTextAt15660Length12, bytes 15660 to 15663.
		/// </summary>
		internal static string ReadTextAt15660Length4() {
			return textEncoding.GetString(encodedBytes, 15660, 4);
		}
		internal static string ReadTextAt15738Length12() {
			return textEncoding.GetString(encodedBytes, 15738, 12);
		}
		internal static string ReadTextAt15826Length12() {
			return textEncoding.GetString(encodedBytes, 15826, 12);
		}
		internal static string ReadTextAt15866Length8() {
			return textEncoding.GetString(encodedBytes, 15866, 8);
		}
		internal static string ReadTextAt15890Length8() {
			return textEncoding.GetString(encodedBytes, 15890, 8);
		}
		internal static string ReadTextAt15998Length12() {
			return textEncoding.GetString(encodedBytes, 15998, 12);
		}
		/// <summary>
		/// Reads 12 bytes from 16068 and ends at 16080, where LookupText019 and LookupText020
		/// begin; ReadTextAt16068Length6 reads its first three units.
		/// </summary>
		internal static string ReadTextAt16068Length12() {
			return textEncoding.GetString(encodedBytes, 16068, 12);
		}
		/// <summary>
		/// The first three units of ReadTextAt16068Length12, bytes 16068 to 16073.
		/// </summary>
		internal static string ReadTextAt16068Length6() {
			return textEncoding.GetString(encodedBytes, 16068, 6);
		}
		internal static string ReadTextAt16322Length12() {
			return textEncoding.GetString(encodedBytes, 16322, 12);
		}
		internal static string ReadTextAt16346Length6() {
			return textEncoding.GetString(encodedBytes, 16346, 6);
		}
		internal static string ReadTextAt1634Length40() {
			return textEncoding.GetString(encodedBytes, 1634, 40);
		}
		internal static string ReadTextAt16414Length20() {
			return textEncoding.GetString(encodedBytes, 16414, 20);
		}
		internal static string ReadTextAt16626Length22() {
			return textEncoding.GetString(encodedBytes, 16626, 22);
		}
		internal static string ReadTextAt16648Length24() {
			return textEncoding.GetString(encodedBytes, 16648, 24);
		}
		internal static string ReadTextAt166Length2() {
			return textEncoding.GetString(encodedBytes, 166, 2);
		}
		internal static string ReadTextAt16730Length16() {
			return textEncoding.GetString(encodedBytes, 16730, 16);
		}
		internal static string ReadTextAt1674Length26() {
			return textEncoding.GetString(encodedBytes, 1674, 26);
		}
		internal static string ReadTextAt168Length2() {
			return textEncoding.GetString(encodedBytes, 168, 2);
		}
		internal static string ReadTextAt1692Length8() {
			return textEncoding.GetString(encodedBytes, 1692, 8);
		}
		internal static string ReadTextAt16958Length14() {
			return textEncoding.GetString(encodedBytes, 16958, 14);
		}
		/// <summary>
		/// The first unit of ReadTextAt16Length52 and of Fragment16Len4, bytes 16 to 17.
		/// </summary>
		internal static string ReadTextAt16Length2() {
			return textEncoding.GetString(encodedBytes, 16, 2);
		}
		/// <summary>
		/// Covers 16 to 67 (26 units); LookupText141 starts at 68.
		/// </summary>
		internal static string ReadTextAt16Length52() {
			return textEncoding.GetString(encodedBytes, 16, 52);
		}
		internal static string ReadTextAt17052Length16() {
			return textEncoding.GetString(encodedBytes, 17052, 16);
		}
		internal static string ReadTextAt17068Length16() {
			return textEncoding.GetString(encodedBytes, 17068, 16);
		}
		internal static string ReadTextAt170Length2() {
			return textEncoding.GetString(encodedBytes, 170, 2);
		}
		internal static string ReadTextAt17132Length18() {
			return textEncoding.GetString(encodedBytes, 17132, 18);
		}
		/// <summary>
		/// Covers 17246 to 17249; ReadTextAt17250Length4 follows at 17250.
		/// </summary>
		internal static string ReadTextAt17246Length4() {
			return textEncoding.GetString(encodedBytes, 17246, 4);
		}
		internal static string ReadTextAt17250Length4() {
			return textEncoding.GetString(encodedBytes, 17250, 4);
		}
		internal static string ReadTextAt17296Length18() {
			return textEncoding.GetString(encodedBytes, 17296, 18);
		}
		internal static string ReadTextAt172Length2() {
			return textEncoding.GetString(encodedBytes, 172, 2);
		}
		internal static string ReadTextAt17362Length24() {
			return textEncoding.GetString(encodedBytes, 17362, 24);
		}
		internal static string ReadTextAt17386Length12() {
			return textEncoding.GetString(encodedBytes, 17386, 12);
		}
		internal static string ReadTextAt17398Length4() {
			return textEncoding.GetString(encodedBytes, 17398, 4);
		}
		internal static string ReadTextAt17426Length4() {
			return textEncoding.GetString(encodedBytes, 17426, 4);
		}
		internal static string ReadTextAt17500Length4() {
			return textEncoding.GetString(encodedBytes, 17500, 4);
		}
		internal static string ReadTextAt17528Length4() {
			return textEncoding.GetString(encodedBytes, 17528, 4);
		}
		internal static string ReadTextAt17668Length26() {
			return textEncoding.GetString(encodedBytes, 17668, 26);
		}
		internal static string ReadTextAt17780Length10() {
			return textEncoding.GetString(encodedBytes, 17780, 10);
		}
		/// <summary>
		/// Covers 1778 to 1781, inside LookupText025 and LookupText031, just before
		/// Fragment1782Len2.
		/// </summary>
		internal static string ReadTextAt1778Length4() {
			return textEncoding.GetString(encodedBytes, 1778, 4);
		}
		internal static string ReadTextAt17808Length14() {
			return textEncoding.GetString(encodedBytes, 17808, 14);
		}
		internal static string ReadTextAt17836Length14() {
			return textEncoding.GetString(encodedBytes, 17836, 14);
		}
		/// <summary>
		/// Reads one unit at 1784 to 1785, the first unit of LookupText360 and the tenth of
		/// LookupText031.
		/// </summary>
		internal static string ReadTextAt1784Length2() {
			return textEncoding.GetString(encodedBytes, 1784, 2);
		}
		internal static string ReadTextAt178Length2() {
			return textEncoding.GetString(encodedBytes, 178, 2);
		}
		internal static string ReadTextAt18050Length12() {
			return textEncoding.GetString(encodedBytes, 18050, 12);
		}
		internal static string ReadTextAt180Length2() {
			return textEncoding.GetString(encodedBytes, 180, 2);
		}
		internal static string ReadTextAt18130Length12() {
			return textEncoding.GetString(encodedBytes, 18130, 12);
		}
		internal static string ReadTextAt18238Length12() {
			return textEncoding.GetString(encodedBytes, 18238, 12);
		}
		internal static string ReadTextAt18296Length12() {
			return textEncoding.GetString(encodedBytes, 18296, 12);
		}
		internal static string ReadTextAt18424Length12() {
			return textEncoding.GetString(encodedBytes, 18424, 12);
		}
		internal static string ReadTextAt184Length2() {
			return textEncoding.GetString(encodedBytes, 184, 2);
		}
		internal static string ReadTextAt18520Length12() {
			return textEncoding.GetString(encodedBytes, 18520, 12);
		}
		internal static string ReadTextAt1852Length2() {
			return textEncoding.GetString(encodedBytes, 1852, 2);
		}
		internal static string ReadTextAt1854Length2() {
			return textEncoding.GetString(encodedBytes, 1854, 2);
		}
		internal static string ReadTextAt1862Length2() {
			return textEncoding.GetString(encodedBytes, 1862, 2);
		}
		internal static string ReadTextAt1866Length2() {
			return textEncoding.GetString(encodedBytes, 1866, 2);
		}
		internal static string ReadTextAt18694Length20() {
			return textEncoding.GetString(encodedBytes, 18694, 20);
		}
		internal static string ReadTextAt186Length2() {
			return textEncoding.GetString(encodedBytes, 186, 2);
		}
		internal static string ReadTextAt1872Length2() {
			return textEncoding.GetString(encodedBytes, 1872, 2);
		}
		internal static string ReadTextAt18738Length12() {
			return textEncoding.GetString(encodedBytes, 18738, 12);
		}
		internal static string ReadTextAt188Length2() {
			return textEncoding.GetString(encodedBytes, 188, 2);
		}
		internal static string ReadTextAt18Length2() {
			return textEncoding.GetString(encodedBytes, 18, 2);
		}
		internal static string ReadTextAt19098Length20() {
			return textEncoding.GetString(encodedBytes, 19098, 20);
		}
		/// <summary>
		/// Covers 1916 to 1961; ReadTextAt1958Length2 reads its last unit, and
		/// ReadTextAt1962Length16 starts at 1962.
		/// </summary>
		internal static string ReadTextAt1916Length46() {
			return textEncoding.GetString(encodedBytes, 1916, 46);
		}
		internal static string ReadTextAt1928Length4() {
			return textEncoding.GetString(encodedBytes, 1928, 4);
		}
		internal static string ReadTextAt19300Length38() {
			return textEncoding.GetString(encodedBytes, 19300, 38);
		}
		internal static string ReadTextAt19356Length24() {
			return textEncoding.GetString(encodedBytes, 19356, 24);
		}
		internal static string ReadTextAt1958Length2() {
			return textEncoding.GetString(encodedBytes, 1958, 2);
		}
		internal static string ReadTextAt19622Length8() {
			return textEncoding.GetString(encodedBytes, 19622, 8);
		}
		/// <summary>
		/// Reads 1962 to 1977; ReadTextAt1962Length2 reads its first unit.
		/// </summary>
		internal static string ReadTextAt1962Length16() {
			return textEncoding.GetString(encodedBytes, 1962, 16);
		}
		internal static string ReadTextAt1962Length2() {
			return textEncoding.GetString(encodedBytes, 1962, 2);
		}
		internal static string ReadTextAt19880Length6() {
			return textEncoding.GetString(encodedBytes, 19880, 6);
		}
		internal static string ReadTextAt2022Length8() {
			return textEncoding.GetString(encodedBytes, 2022, 8);
		}
		internal static string ReadTextAt20264Length4() {
			return textEncoding.GetString(encodedBytes, 20264, 4);
		}
		/// <summary>
		/// Covers 20302 to 20381 (40 units), starting where LookupText090 ends.
		/// </summary>
		internal static string ReadTextAt20302Length80() {
			return textEncoding.GetString(encodedBytes, 20302, 80);
		}
		internal static string ReadTextAt20768Length4() {
			return textEncoding.GetString(encodedBytes, 20768, 4);
		}
		internal static string ReadTextAt208Length2() {
			return textEncoding.GetString(encodedBytes, 208, 2);
		}
		internal static string ReadTextAt20986Length2() {
			return textEncoding.GetString(encodedBytes, 20986, 2);
		}
		/// <summary>
		/// Covers 21074 to 21125 (26 units); LookupText098 starts at 21202.
		/// </summary>
		internal static string ReadTextAt21074Length52() {
			return textEncoding.GetString(encodedBytes, 21074, 52);
		}
		internal static string ReadTextAt21292Length26() {
			return textEncoding.GetString(encodedBytes, 21292, 26);
		}
		internal static string ReadTextAt212Length2() {
			return textEncoding.GetString(encodedBytes, 212, 2);
		}
		internal static string ReadTextAt21466Length14() {
			return textEncoding.GetString(encodedBytes, 21466, 14);
		}
		internal static string ReadTextAt214Length2() {
			return textEncoding.GetString(encodedBytes, 214, 2);
		}
		internal static string ReadTextAt2154Length20() {
			return textEncoding.GetString(encodedBytes, 2154, 20);
		}
		internal static string ReadTextAt21664Length28() {
			return textEncoding.GetString(encodedBytes, 21664, 28);
		}
		internal static string ReadTextAt21704Length8() {
			return textEncoding.GetString(encodedBytes, 21704, 8);
		}
		internal static string ReadTextAt21724Length8() {
			return textEncoding.GetString(encodedBytes, 21724, 8);
		}
		internal static string ReadTextAt21750Length16() {
			return textEncoding.GetString(encodedBytes, 21750, 16);
		}
		/// <summary>
		/// Reads 24 bytes from 22074; ReadTextAt22074Length44 reads the same 24 bytes and 20 more,
		/// so this result is its first 12 units.
		/// </summary>
		internal static string ReadTextAt22074Length24() {
			return textEncoding.GetString(encodedBytes, 22074, 24);
		}
		/// <summary>
		/// Reads 44 bytes (22 units) from 22074, ending at 22118.
		/// </summary>
		internal static string ReadTextAt22074Length44() {
			return textEncoding.GetString(encodedBytes, 22074, 44);
		}
		/// <summary>
		/// Reads 2224 to 2235; ReadTextAt2224Length6 and ReadTextAt2226Length4 read parts of it,
		/// and LookupText157 starts at 2236.
		/// </summary>
		internal static string ReadTextAt2224Length12() {
			return textEncoding.GetString(encodedBytes, 2224, 12);
		}
		internal static string ReadTextAt2224Length6() {
			return textEncoding.GetString(encodedBytes, 2224, 6);
		}
		internal static string ReadTextAt2226Length4() {
			return textEncoding.GetString(encodedBytes, 2226, 4);
		}
		internal static string ReadTextAt22314Length38() {
			return textEncoding.GetString(encodedBytes, 22314, 38);
		}
		internal static string ReadTextAt22462Length54() {
			return textEncoding.GetString(encodedBytes, 22462, 54);
		}
		internal static string ReadTextAt22612Length30() {
			return textEncoding.GetString(encodedBytes, 22612, 30);
		}
		/// <summary>
		/// Reads 20 bytes from 2262, the first 10 units of ReadTextAt2262Length30.
		/// </summary>
		internal static string ReadTextAt2262Length20() {
			return textEncoding.GetString(encodedBytes, 2262, 20);
		}
		/// <summary>
		/// Reads 30 bytes from 2262 and ends at 2292, where LookupText375 begins.
		/// </summary>
		internal static string ReadTextAt2262Length30() {
			return textEncoding.GetString(encodedBytes, 2262, 30);
		}
		internal static string ReadTextAt22774Length40() {
			return textEncoding.GetString(encodedBytes, 22774, 40);
		}
		/// <summary>
		/// Covers 23204 to 23245, between LookupText389 and ReadTextAt23246Length4.
		/// </summary>
		internal static string ReadTextAt23204Length42() {
			return textEncoding.GetString(encodedBytes, 23204, 42);
		}
		internal static string ReadTextAt23246Length4() {
			return textEncoding.GetString(encodedBytes, 23246, 4);
		}
		internal static string ReadTextAt2346Length38() {
			return textEncoding.GetString(encodedBytes, 2346, 38);
		}
		internal static string ReadTextAt2400Length24() {
			return textEncoding.GetString(encodedBytes, 2400, 24);
		}
		internal static string ReadTextAt244Length2() {
			return textEncoding.GetString(encodedBytes, 244, 2);
		}
		internal static string ReadTextAt246Length2() {
			return textEncoding.GetString(encodedBytes, 246, 2);
		}
		/// <summary>
		/// One unit at 248 to 249, the first unit of ReadTextAt248Length4.
		/// </summary>
		internal static string ReadTextAt248Length2() {
			return textEncoding.GetString(encodedBytes, 248, 2);
		}
		internal static string ReadTextAt248Length4() {
			return textEncoding.GetString(encodedBytes, 248, 4);
		}
		internal static string ReadTextAt2514Length2() {
			return textEncoding.GetString(encodedBytes, 2514, 2);
		}
		internal static string ReadTextAt2546Length16() {
			return textEncoding.GetString(encodedBytes, 2546, 16);
		}
		internal static string ReadTextAt2570Length12() {
			return textEncoding.GetString(encodedBytes, 2570, 12);
		}
		internal static string ReadTextAt2734Length14() {
			return textEncoding.GetString(encodedBytes, 2734, 14);
		}
		internal static string ReadTextAt282Length4() {
			return textEncoding.GetString(encodedBytes, 282, 4);
		}
		/// <summary>
		/// Covers 2860 to 2923 (32 units); ReadTextAt2880Length2 reads from inside it, and
		/// ReadTextAt2924Length14 starts at 2924.
		/// </summary>
		internal static string ReadTextAt2860Length64() {
			return textEncoding.GetString(encodedBytes, 2860, 64);
		}
		internal static string ReadTextAt2880Length2() {
			return textEncoding.GetString(encodedBytes, 2880, 2);
		}
		internal static string ReadTextAt2924Length14() {
			return textEncoding.GetString(encodedBytes, 2924, 14);
		}
		internal static string ReadTextAt3102Length6() {
			return textEncoding.GetString(encodedBytes, 3102, 6);
		}
		internal static string ReadTextAt312Length2() {
			return textEncoding.GetString(encodedBytes, 312, 2);
		}
		internal static string ReadTextAt3140Length32() {
			return textEncoding.GetString(encodedBytes, 3140, 32);
		}
		internal static string ReadTextAt3298Length32() {
			return textEncoding.GetString(encodedBytes, 3298, 32);
		}
		/// <summary>
		/// Covers 3402 to 3445 and opens the run that reaches 3560 with Fragment3542Len18.
		/// </summary>
		internal static string ReadTextAt3402Length44() {
			return textEncoding.GetString(encodedBytes, 3402, 44);
		}
		/// <summary>
		/// Covers 340 to 487, the longest single range here at 74 units. ReadTextAt340Length2,
		/// ReadTextAt372Length4, ReadTextAt430Length28, Fragment448Len2 and the 452, 454 and 456
		/// readers all read from inside it, and Fragment488Len14 starts at 488.
		/// </summary>
		internal static string ReadTextAt340Length148() {
			return textEncoding.GetString(encodedBytes, 340, 148);
		}
		internal static string ReadTextAt340Length2() {
			return textEncoding.GetString(encodedBytes, 340, 2);
		}
		internal static string ReadTextAt3446Length16() {
			return textEncoding.GetString(encodedBytes, 3446, 16);
		}
		internal static string ReadTextAt3462Length24() {
			return textEncoding.GetString(encodedBytes, 3462, 24);
		}
		internal static string ReadTextAt3536Length6() {
			return textEncoding.GetString(encodedBytes, 3536, 6);
		}
		internal static string ReadTextAt3594Length8() {
			return textEncoding.GetString(encodedBytes, 3594, 8);
		}
		internal static string ReadTextAt3710Length28() {
			return textEncoding.GetString(encodedBytes, 3710, 28);
		}
		internal static string ReadTextAt372Length4() {
			return textEncoding.GetString(encodedBytes, 372, 4);
		}
		internal static string ReadTextAt3752Length6() {
			return textEncoding.GetString(encodedBytes, 3752, 6);
		}
		internal static string ReadTextAt3782Length42() {
			return textEncoding.GetString(encodedBytes, 3782, 42);
		}
		internal static string ReadTextAt3934Length12() {
			return textEncoding.GetString(encodedBytes, 3934, 12);
		}
		internal static string ReadTextAt3946Length16() {
			return textEncoding.GetString(encodedBytes, 3946, 16);
		}
		internal static string ReadTextAt3986Length32() {
			return textEncoding.GetString(encodedBytes, 3986, 32);
		}
		internal static string ReadTextAt4028Length6() {
			return textEncoding.GetString(encodedBytes, 4028, 6);
		}
		internal static string ReadTextAt4034Length12() {
			return textEncoding.GetString(encodedBytes, 4034, 12);
		}
		internal static string ReadTextAt4096Length10() {
			return textEncoding.GetString(encodedBytes, 4096, 10);
		}
		internal static string ReadTextAt4150Length52() {
			return textEncoding.GetString(encodedBytes, 4150, 52);
		}
		internal static string ReadTextAt4202Length8() {
			return textEncoding.GetString(encodedBytes, 4202, 8);
		}
		internal static string ReadTextAt4284Length16() {
			return textEncoding.GetString(encodedBytes, 4284, 16);
		}
		internal static string ReadTextAt430Length28() {
			return textEncoding.GetString(encodedBytes, 430, 28);
		}
		internal static string ReadTextAt4362Length8() {
			return textEncoding.GetString(encodedBytes, 4362, 8);
		}
		internal static string ReadTextAt4440Length34() {
			return textEncoding.GetString(encodedBytes, 4440, 34);
		}
		internal static string ReadTextAt452Length2() {
			return textEncoding.GetString(encodedBytes, 452, 2);
		}
		internal static string ReadTextAt4540Length12() {
			return textEncoding.GetString(encodedBytes, 4540, 12);
		}
		internal static string ReadTextAt454Length2() {
			return textEncoding.GetString(encodedBytes, 454, 2);
		}
		internal static string ReadTextAt456Length2() {
			return textEncoding.GetString(encodedBytes, 456, 2);
		}
		internal static string ReadTextAt4606Length12() {
			return textEncoding.GetString(encodedBytes, 4606, 12);
		}
		internal static string ReadTextAt4640Length24() {
			return textEncoding.GetString(encodedBytes, 4640, 24);
		}
		internal static string ReadTextAt4700Length6() {
			return textEncoding.GetString(encodedBytes, 4700, 6);
		}
		internal static string ReadTextAt4706Length8() {
			return textEncoding.GetString(encodedBytes, 4706, 8);
		}
		internal static string ReadTextAt4742Length4() {
			return textEncoding.GetString(encodedBytes, 4742, 4);
		}
		internal static string ReadTextAt4786Length8() {
			return textEncoding.GetString(encodedBytes, 4786, 8);
		}
		internal static string ReadTextAt4794Length6() {
			return textEncoding.GetString(encodedBytes, 4794, 6);
		}
		/// <summary>
		/// Reads 4814 to 4817, the first two units of ReadTextAt4814Length6.
		/// </summary>
		internal static string ReadTextAt4814Length4() {
			return textEncoding.GetString(encodedBytes, 4814, 4);
		}
		/// <summary>
		/// Reads 4814 to 4819 and ends at 4820, where LookupText196 and LookupText264 begin;
		/// ReadTextAt4816Length4 reads its last two units.
		/// </summary>
		internal static string ReadTextAt4814Length6() {
			return textEncoding.GetString(encodedBytes, 4814, 6);
		}
		internal static string ReadTextAt4816Length4() {
			return textEncoding.GetString(encodedBytes, 4816, 4);
		}
		internal static string ReadTextAt4870Length4() {
			return textEncoding.GetString(encodedBytes, 4870, 4);
		}
		internal static string ReadTextAt488Length10() {
			return textEncoding.GetString(encodedBytes, 488, 10);
		}
		internal static string ReadTextAt4894Length18() {
			return textEncoding.GetString(encodedBytes, 4894, 18);
		}
		internal static string ReadTextAt4936Length4() {
			return textEncoding.GetString(encodedBytes, 4936, 4);
		}
		/// <summary>
		/// Covers 4972 to 4975; ReadTextAt4976Length4 starts at the next byte.
		/// </summary>
		internal static string ReadTextAt4972Length4() {
			return textEncoding.GetString(encodedBytes, 4972, 4);
		}
		internal static string ReadTextAt4976Length4() {
			return textEncoding.GetString(encodedBytes, 4976, 4);
		}
		internal static string ReadTextAt4992Length4() {
			return textEncoding.GetString(encodedBytes, 4992, 4);
		}
		internal static string ReadTextAt4996Length8() {
			return textEncoding.GetString(encodedBytes, 4996, 8);
		}
		internal static string ReadTextAt5118Length8() {
			return textEncoding.GetString(encodedBytes, 5118, 8);
		}
		internal static string ReadTextAt5126Length4() {
			return textEncoding.GetString(encodedBytes, 5126, 4);
		}
		internal static string ReadTextAt5146Length4() {
			return textEncoding.GetString(encodedBytes, 5146, 4);
		}
		internal static string ReadTextAt5166Length24() {
			return textEncoding.GetString(encodedBytes, 5166, 24);
		}
		internal static string ReadTextAt5190Length4() {
			return textEncoding.GetString(encodedBytes, 5190, 4);
		}
		internal static string ReadTextAt5194Length4() {
			return textEncoding.GetString(encodedBytes, 5194, 4);
		}
		internal static string ReadTextAt5224Length4() {
			return textEncoding.GetString(encodedBytes, 5224, 4);
		}
		internal static string ReadTextAt5262Length6() {
			return textEncoding.GetString(encodedBytes, 5262, 6);
		}
		internal static string ReadTextAt5312Length4() {
			return textEncoding.GetString(encodedBytes, 5312, 4);
		}
		internal static string ReadTextAt5354Length24() {
			return textEncoding.GetString(encodedBytes, 5354, 24);
		}
		/// <summary>
		/// Covers 5386 to 5403, in a run 5386 → 5404 → 5416 → 5420.
		/// </summary>
		internal static string ReadTextAt5386Length18() {
			return textEncoding.GetString(encodedBytes, 5386, 18);
		}
		internal static string ReadTextAt5404Length12() {
			return textEncoding.GetString(encodedBytes, 5404, 12);
		}
		internal static string ReadTextAt5416Length4() {
			return textEncoding.GetString(encodedBytes, 5416, 4);
		}
		internal static string ReadTextAt5430Length4() {
			return textEncoding.GetString(encodedBytes, 5430, 4);
		}
		internal static string ReadTextAt5434Length6() {
			return textEncoding.GetString(encodedBytes, 5434, 6);
		}
		internal static string ReadTextAt5466Length26() {
			return textEncoding.GetString(encodedBytes, 5466, 26);
		}
		internal static string ReadTextAt5582Length24() {
			return textEncoding.GetString(encodedBytes, 5582, 24);
		}
		internal static string ReadTextAt5606Length6() {
			return textEncoding.GetString(encodedBytes, 5606, 6);
		}
		internal static string ReadTextAt5718Length16() {
			return textEncoding.GetString(encodedBytes, 5718, 16);
		}
		internal static string ReadTextAt5776Length18() {
			return textEncoding.GetString(encodedBytes, 5776, 18);
		}
		internal static string ReadTextAt585Length2() {
			return textEncoding.GetString(encodedBytes, 585, 2);
		}
		internal static string ReadTextAt592Length2() {
			return textEncoding.GetString(encodedBytes, 592, 2);
		}
		internal static string ReadTextAt5964Length20() {
			return textEncoding.GetString(encodedBytes, 5964, 20);
		}
		internal static string ReadTextAt6064Length6() {
			return textEncoding.GetString(encodedBytes, 6064, 6);
		}
		internal static string ReadTextAt6096Length6() {
			return textEncoding.GetString(encodedBytes, 6096, 6);
		}
		internal static string ReadTextAt612Length2() {
			return textEncoding.GetString(encodedBytes, 612, 2);
		}
		internal static string ReadTextAt6204Length14() {
			return textEncoding.GetString(encodedBytes, 6204, 14);
		}
		internal static string ReadTextAt6208Length6() {
			return textEncoding.GetString(encodedBytes, 6208, 6);
		}
		/// <summary>
		/// Reads 6240 to 6251; Fragment6244Len8 reads its last 8 bytes.
		/// </summary>
		internal static string ReadTextAt6240Length12() {
			return textEncoding.GetString(encodedBytes, 6240, 12);
		}
		internal static string ReadTextAt6352Length12() {
			return textEncoding.GetString(encodedBytes, 6352, 12);
		}
		/// <summary>
		/// Covers 6392 to 6463 (36 units). LookupText296 ends at 6392, LookupText187 and
		/// LookupText259 start at 6464, and Fragment6396Len6 reads from inside this range.
		/// </summary>
		internal static string ReadTextAt6392Length72() {
			return textEncoding.GetString(encodedBytes, 6392, 72);
		}
		internal static string ReadTextAt646Length12() {
			return textEncoding.GetString(encodedBytes, 646, 12);
		}
		internal static string ReadTextAt6496Length12() {
			return textEncoding.GetString(encodedBytes, 6496, 12);
		}
		internal static string ReadTextAt6548Length12() {
			return textEncoding.GetString(encodedBytes, 6548, 12);
		}
		internal static string ReadTextAt654Length2() {
			return textEncoding.GetString(encodedBytes, 654, 2);
		}
		internal static string ReadTextAt6572Length12() {
			return textEncoding.GetString(encodedBytes, 6572, 12);
		}
		/// <summary>
		/// Covers 658 to 673; LookupText333 reads its first unit, ReadTextAt672Length2 its last,
		/// and LookupText153 starts at 674.
		/// </summary>
		internal static string ReadTextAt658Length16() {
			return textEncoding.GetString(encodedBytes, 658, 16);
		}
		internal static string ReadTextAt6656Length8() {
			return textEncoding.GetString(encodedBytes, 6656, 8);
		}
		internal static string ReadTextAt6678Length8() {
			return textEncoding.GetString(encodedBytes, 6678, 8);
		}
		internal static string ReadTextAt6722Length8() {
			return textEncoding.GetString(encodedBytes, 6722, 8);
		}
		internal static string ReadTextAt672Length2() {
			return textEncoding.GetString(encodedBytes, 672, 2);
		}
		internal static string ReadTextAt6774Length10() {
			return textEncoding.GetString(encodedBytes, 6774, 10);
		}
		/// <summary>
		/// Covers 6850 to 6923 (37 units), between Fragment6826Len24 and LookupText189.
		/// </summary>
		internal static string ReadTextAt6850Length74() {
			return textEncoding.GetString(encodedBytes, 6850, 74);
		}
		internal static string ReadTextAt6970Length10() {
			return textEncoding.GetString(encodedBytes, 6970, 10);
		}
		internal static string ReadTextAt7152Length42() {
			return textEncoding.GetString(encodedBytes, 7152, 42);
		}
		internal static string ReadTextAt7334Length6() {
			return textEncoding.GetString(encodedBytes, 7334, 6);
		}
		internal static string ReadTextAt7344Length28() {
			return textEncoding.GetString(encodedBytes, 7344, 28);
		}
		internal static string ReadTextAt7544Length28() {
			return textEncoding.GetString(encodedBytes, 7544, 28);
		}
		/// <summary>
		/// Covers 7738 to 7775; ReadTextAt7748Length12 reads from inside it and
		/// ReadTextAt7770Length6 reads its last three units.
		/// </summary>
		internal static string ReadTextAt7738Length38() {
			return textEncoding.GetString(encodedBytes, 7738, 38);
		}
		internal static string ReadTextAt7748Length12() {
			return textEncoding.GetString(encodedBytes, 7748, 12);
		}
		internal static string ReadTextAt7770Length6() {
			return textEncoding.GetString(encodedBytes, 7770, 6);
		}
		/// <summary>
		/// Covers 7794 to 7803; LookupText309 and ReadTextAt7796Length6 read from inside it, and
		/// ReadTextAt7804Length6 starts at 7804.
		/// </summary>
		internal static string ReadTextAt7794Length10() {
			return textEncoding.GetString(encodedBytes, 7794, 10);
		}
		internal static string ReadTextAt7796Length6() {
			return textEncoding.GetString(encodedBytes, 7796, 6);
		}
		internal static string ReadTextAt7804Length6() {
			return textEncoding.GetString(encodedBytes, 7804, 6);
		}
		internal static string ReadTextAt7944Length44() {
			return textEncoding.GetString(encodedBytes, 7944, 44);
		}
		internal static string ReadTextAt7976Length12() {
			return textEncoding.GetString(encodedBytes, 7976, 12);
		}
		internal static string ReadTextAt7988Length10() {
			return textEncoding.GetString(encodedBytes, 7988, 10);
		}
		internal static string ReadTextAt7998Length10() {
			return textEncoding.GetString(encodedBytes, 7998, 10);
		}
		/// <summary>
		/// Covers 8078 to 8085, in a run 8078 → 8086 → 8094 → 8130 of three readers.
		/// </summary>
		internal static string ReadTextAt8078Length8() {
			return textEncoding.GetString(encodedBytes, 8078, 8);
		}
		internal static string ReadTextAt8086Length8() {
			return textEncoding.GetString(encodedBytes, 8086, 8);
		}
		internal static string ReadTextAt8094Length36() {
			return textEncoding.GetString(encodedBytes, 8094, 36);
		}
		internal static string ReadTextAt810Length2() {
			return textEncoding.GetString(encodedBytes, 810, 2);
		}
		internal static string ReadTextAt818Length2() {
			return textEncoding.GetString(encodedBytes, 818, 2);
		}
		internal static string ReadTextAt8224Length10() {
			return textEncoding.GetString(encodedBytes, 8224, 10);
		}
		internal static string ReadTextAt8288Length10() {
			return textEncoding.GetString(encodedBytes, 8288, 10);
		}
		internal static string ReadTextAt8298Length8() {
			return textEncoding.GetString(encodedBytes, 8298, 8);
		}
		internal static string ReadTextAt8328Length32() {
			return textEncoding.GetString(encodedBytes, 8328, 32);
		}
		internal static string ReadTextAt8374Length8() {
			return textEncoding.GetString(encodedBytes, 8374, 8);
		}
		internal static string ReadTextAt8410Length12() {
			return textEncoding.GetString(encodedBytes, 8410, 12);
		}
		internal static string ReadTextAt8568Length38() {
			return textEncoding.GetString(encodedBytes, 8568, 38);
		}
		internal static string ReadTextAt8760Length14() {
			return textEncoding.GetString(encodedBytes, 8760, 14);
		}
		/// <summary>
		/// Covers 8800 to 8829, in a run 8800 → 8830 → 8844 → 8864 → 8890 that reaches
		/// LookupText220.
		/// </summary>
		internal static string ReadTextAt8800Length30() {
			return textEncoding.GetString(encodedBytes, 8800, 30);
		}
		internal static string ReadTextAt8830Length14() {
			return textEncoding.GetString(encodedBytes, 8830, 14);
		}
		internal static string ReadTextAt88Length2() {
			return textEncoding.GetString(encodedBytes, 88, 2);
		}
		internal static string ReadTextAt8918Length14() {
			return textEncoding.GetString(encodedBytes, 8918, 14);
		}
		/// <summary>
		/// Covers 9012 to 9023; ReadTextAt9024Length40 starts at 9024.
		/// </summary>
		internal static string ReadTextAt9012Length12() {
			return textEncoding.GetString(encodedBytes, 9012, 12);
		}
		internal static string ReadTextAt9024Length40() {
			return textEncoding.GetString(encodedBytes, 9024, 40);
		}
		internal static string ReadTextAt9188Length12() {
			return textEncoding.GetString(encodedBytes, 9188, 12);
		}
		internal static string ReadTextAt9234Length2() {
			return textEncoding.GetString(encodedBytes, 9234, 2);
		}
		internal static string ReadTextAt932Length2() {
			return textEncoding.GetString(encodedBytes, 932, 2);
		}
		internal static string ReadTextAt9402Length46() {
			return textEncoding.GetString(encodedBytes, 9402, 46);
		}
		internal static string ReadTextAt940Length20() {
			return textEncoding.GetString(encodedBytes, 940, 20);
		}
		/// <summary>
		/// Reads 28 bytes from 940 and ends at 968, where LookupText382 begins;
		/// ReadTextAt940Length20 reads its first 10 units.
		/// </summary>
		internal static string ReadTextAt940Length28() {
			return textEncoding.GetString(encodedBytes, 940, 28);
		}
		internal static string ReadTextAt944Length2() {
			return textEncoding.GetString(encodedBytes, 944, 2);
		}
		/// <summary>
		/// Covers 9616 to 9653 and opens the run that reaches 9790 with ReadTextAt9778Length12.
		/// </summary>
		internal static string ReadTextAt9616Length38() {
			return textEncoding.GetString(encodedBytes, 9616, 38);
		}
		internal static string ReadTextAt964Length2() {
			return textEncoding.GetString(encodedBytes, 964, 2);
		}
		internal static string ReadTextAt9654Length14() {
			return textEncoding.GetString(encodedBytes, 9654, 14);
		}
		internal static string ReadTextAt9692Length28() {
			return textEncoding.GetString(encodedBytes, 9692, 28);
		}
		internal static string ReadTextAt9748Length14() {
			return textEncoding.GetString(encodedBytes, 9748, 14);
		}
		internal static string ReadTextAt9778Length12() {
			return textEncoding.GetString(encodedBytes, 9778, 12);
		}
		internal static string ReadTextAt9866Length12() {
			return textEncoding.GetString(encodedBytes, 9866, 12);
		}
		/// <summary>
		/// This reader and the three row captions after it pass count 0 and so return zero-length
		/// strings.
		/// </summary>
		internal static string ReadTextColumn2Header() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadTextRow1Caption() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadTextRow2Caption() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ReadTextRow3Caption() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RollHTypeDefault() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RotationParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string RotationText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydtekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydtekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydtekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydtekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SaydtekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayuBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayuBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayuPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayuSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayuSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayutekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayutekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayutekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayutekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SayutekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdtekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdtekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdtekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdtekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScdtekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScuBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScuBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScuPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScuSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScuSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScutekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScutekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScutekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScutekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ScutekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedtekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedtekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedtekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedtekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SedtekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeparatorA() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeparatorB() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeuBar1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeuBar2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeuPitchText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeuSpec1Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeuSpec2Text() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeutekKei1Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeutekKei1SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeutekKei2Name() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeutekKei2SpecName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SeutekPitchName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SlabCodeText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SteelParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string SymbolText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextBarredO() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextBe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextDe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextEl() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextEn() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextEnUpper() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextEpsilon() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextEta() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextIe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextKa() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextKaC() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextKaCap() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextLambda() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextMu() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextO() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextOmicron() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextPe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextPi() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextTheta() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextUpsilon() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextVe() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextXi() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextYu() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TextZeta() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ThicknessParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ThicknessText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TrueFlagText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string TypeTextParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string UserIdParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string VersionLabel() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string WallItemText() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string XAxisPrefix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string XyCoordinatesKey() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string XyPointsParamName() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string YAxisPrefix() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string YFragment() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ZeroParamNameA() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ZeroParamNameB() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		/// <summary>
		/// From here to the end of the class every reader passes offset 0 and count 0, so each
		/// returns a zero-length string and none reads the block.
		/// </summary>
		internal static string Έ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ή() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ώ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Β() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Γ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Δ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ε() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ζ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Η() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Θ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string cdl() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string bou() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ι() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Κ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Λ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Μ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ξ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ο() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Π() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ρ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Σ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Τ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Υ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Φ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Χ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ψ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ω() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ϊ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ϋ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ά() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string έ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ή() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ί() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ΰ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string α() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string β() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string γ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string δ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ε() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ζ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string η() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string θ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ι() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string κ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string λ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string μ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ν() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ξ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ο() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string π() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ρ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ς() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string σ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string τ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string υ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string φ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string χ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ψ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ω() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ϊ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ϋ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ό() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ύ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ώ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ё() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ђ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ѓ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Є() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ѕ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string І() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ї() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ј() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Љ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Њ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ћ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ќ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ў() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Џ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string А() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Б() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string В() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Г() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Д() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Е() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ж() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string З() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string И() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Я() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string а() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string б() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string в() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string г() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string д() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string е() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ж() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string и() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string й() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string л() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string о() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string п() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ҍ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Җ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string қ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ҝ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ҝ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ң() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ң() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ү() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ҳ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ҹ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ҹ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Һ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string һ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ә() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ә() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ө() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string ө() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ԏ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ԑ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ԓ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Й() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string К() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Л() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string М() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Н() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string О() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string П() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Р() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string С() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Т() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string У() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ф() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ц() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ч() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ш() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Щ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ъ() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ы() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ь() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Э() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		internal static string Ю() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
		/// <summary>
		/// The last reader in the class; like the others in this final group it reads zero bytes.
		/// </summary>
		internal static string з() {
			return textEncoding.GetString(encodedBytes, 0, 0);
		}
	}
}
