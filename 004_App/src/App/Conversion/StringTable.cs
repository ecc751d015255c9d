namespace App.Conversion {
	internal sealed partial class StringTable {
		/// <summary>
		/// Every lookup here decodes one byte range of the shared encodedBytes block with
		/// textEncoding, starting at the first argument and covering the second as a byte count
		/// (not a character count). Nothing is cached, so each call decodes again and returns a new
		/// string. The ranges are not laid out in method order. Many of them overlap, so changing
		/// bytes anywhere in the block can change several texts at once. Every offset and length in
		/// this file is even. If textEncoding uses two bytes per character, that keeps each range
		/// on whole characters, so any new or changed range should stay even too.
		/// Encoding.GetString throws ArgumentOutOfRangeException when offset plus length runs past
		/// the end of the block, and it throws ArgumentNullException when the block is null.
		/// </summary>
		internal static string LookupText001() {
			// Bytes 19070 to 19097. No other lookup in this file starts at this offset.
			return textEncoding.GetString(encodedBytes, 19070, 28);
		}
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
		internal static string LookupText006() {
			return textEncoding.GetString(encodedBytes, 18308, 30);
		}
		internal static string LookupText007() {
			return textEncoding.GetString(encodedBytes, 18142, 26);
		}
		internal static string LookupText008() {
			// The range starts at 6172, well below its neighbours. The order of the methods says
			// nothing about where a text sits in the block.
			return textEncoding.GetString(encodedBytes, 6172, 32);
		}
		internal static string LookupText009() {
			// This shares its start with LookupText172, which reads only the first 10 of these 28
			// bytes. Text 172 is therefore always the leading part of this text.
			return textEncoding.GetString(encodedBytes, 276, 28);
		}
		internal static string LookupText010() {
			return textEncoding.GetString(encodedBytes, 17638, 30);
		}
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
		internal static string LookupText015() {
			return textEncoding.GetString(encodedBytes, 16842, 24);
		}
		internal static string LookupText016() {
			return textEncoding.GetString(encodedBytes, 16672, 28);
		}
		internal static string LookupText017() {
			return textEncoding.GetString(encodedBytes, 16484, 24);
		}
		internal static string LookupText018() {
			// Bytes 16384 to 16403 sit directly before LookupText319, which starts at 16404.
			// Growing this length would run into that text.
			return textEncoding.GetString(encodedBytes, 16384, 20);
		}
		internal static string LookupText019() {
			// This shares offset 16080 with LookupText020. This reads 16 bytes and ends at 16096,
			// while 020 reads 26 and ends at 16106. This text is always a prefix of 020.
			return textEncoding.GetString(encodedBytes, 16080, 16);
		}
		internal static string LookupText020() {
			// The longer of the two ranges starting at 16080. Its first 16 bytes are exactly
			// LookupText019.
			return textEncoding.GetString(encodedBytes, 16080, 26);
		}
		internal static string LookupText021() {
			return textEncoding.GetString(encodedBytes, 15910, 14);
		}
		internal static string LookupText022() {
			// This has the same start as LookupText023 and is 10 bytes shorter, so it is always a
			// prefix of 023.
			return textEncoding.GetString(encodedBytes, 15750, 16);
		}
		internal static string LookupText023() {
			// The longer range at 15750. Its first 16 bytes are LookupText022.
			return textEncoding.GetString(encodedBytes, 15750, 26);
		}
		internal static string LookupText024() {
			return textEncoding.GetString(encodedBytes, 15672, 14);
		}
		internal static string LookupText025() {
			// This shares offset 1766 with LookupText031, which reads 26 bytes, so this 18-byte
			// text is the prefix of 031. LookupText097 ends exactly at 1766, since 1746 + 20 =
			// 1766.
			return textEncoding.GetString(encodedBytes, 1766, 18);
		}
		internal static string LookupText026() {
			// This shares offset 14910 with LookupText029. This reads 26 bytes and 029 reads 28,
			// so the two differ only in their last two bytes.
			return textEncoding.GetString(encodedBytes, 14910, 26);
		}
		internal static string LookupText027() {
			return textEncoding.GetString(encodedBytes, 15262, 34);
		}
		internal static string LookupText028() {
			return textEncoding.GetString(encodedBytes, 15100, 28);
		}
		internal static string LookupText029() {
			return textEncoding.GetString(encodedBytes, 14910, 28);
		}
		internal static string LookupText030() {
			return textEncoding.GetString(encodedBytes, 14758, 26);
		}
		internal static string LookupText031() {
			// The 26-byte continuation of the range at 1766. Its first 18 bytes are LookupText025.
			return textEncoding.GetString(encodedBytes, 1766, 26);
		}
		internal static string LookupText032() {
			return textEncoding.GetString(encodedBytes, 14484, 18);
		}
		internal static string LookupText033() {
			return textEncoding.GetString(encodedBytes, 14400, 20);
		}
		internal static string LookupText034() {
			return textEncoding.GetString(encodedBytes, 14264, 18);
		}
		internal static string LookupText035() {
			return textEncoding.GetString(encodedBytes, 18988, 18);
		}
		internal static string LookupText036() {
			return textEncoding.GetString(encodedBytes, 14100, 26);
		}
		internal static string LookupText037() {
			return textEncoding.GetString(encodedBytes, 14784, 28);
		}
		internal static string LookupText038() {
			return textEncoding.GetString(encodedBytes, 13842, 28);
		}
		internal static string LookupText039() {
			return textEncoding.GetString(encodedBytes, 13624, 24);
		}
		internal static string LookupText040() {
			return textEncoding.GetString(encodedBytes, 13114, 26);
		}
		internal static string LookupText041() {
			return textEncoding.GetString(encodedBytes, 17258, 38);
		}
		internal static string LookupText042() {
			// This shares 13114 with LookupText040 and reads 40 bytes instead of 26, so 040 is a
			// prefix of this text. The range also covers LookupText358, which starts at 13126.
			return textEncoding.GetString(encodedBytes, 13114, 40);
		}
		internal static string LookupText043() {
			return textEncoding.GetString(encodedBytes, 12830, 32);
		}
		internal static string LookupText044() {
			return textEncoding.GetString(encodedBytes, 2060, 26);
		}
		internal static string LookupText045() {
			return textEncoding.GetString(encodedBytes, 12626, 28);
		}
		internal static string LookupText046() {
			return textEncoding.GetString(encodedBytes, 12514, 26);
		}
		internal static string LookupText047() {
			return textEncoding.GetString(encodedBytes, 12358, 28);
		}
		internal static string LookupText048() {
			return textEncoding.GetString(encodedBytes, 12178, 24);
		}
		internal static string LookupText049() {
			return textEncoding.GetString(encodedBytes, 12032, 26);
		}
		internal static string LookupText050() {
			return textEncoding.GetString(encodedBytes, 11866, 26);
		}
		internal static string LookupText051() {
			return textEncoding.GetString(encodedBytes, 11708, 28);
		}
		internal static string LookupText052() {
			return textEncoding.GetString(encodedBytes, 11558, 26);
		}
		internal static string LookupText053() {
			return textEncoding.GetString(encodedBytes, 11380, 18);
		}
		internal static string LookupText054() {
			return textEncoding.GetString(encodedBytes, 11286, 32);
		}
		internal static string LookupText055() {
			return textEncoding.GetString(encodedBytes, 10930, 34);
		}
		internal static string LookupText056() {
			return textEncoding.GetString(encodedBytes, 10660, 24);
		}
		internal static string LookupText057() {
			return textEncoding.GetString(encodedBytes, 10542, 26);
		}
		internal static string LookupText058() {
			// This pair shares offset 10254 and differs only in the last two bytes, 24 against 26.
			return textEncoding.GetString(encodedBytes, 10254, 24);
		}
		internal static string LookupText059() {
			return textEncoding.GetString(encodedBytes, 10254, 26);
		}
		internal static string LookupText060() {
			return textEncoding.GetString(encodedBytes, 9996, 30);
		}
		internal static string LookupText061() {
			return textEncoding.GetString(encodedBytes, 9834, 32);
		}
		internal static string LookupText062() {
			return textEncoding.GetString(encodedBytes, 9668, 24);
		}
		internal static string LookupText063() {
			return textEncoding.GetString(encodedBytes, 9500, 24);
		}
		internal static string LookupText064() {
			// This shares 9156 with LookupText065, which reads 32 bytes. This 24-byte text is the
			// prefix of 065.
			return textEncoding.GetString(encodedBytes, 9156, 24);
		}
		internal static string LookupText065() {
			return textEncoding.GetString(encodedBytes, 9156, 32);
		}
		internal static string LookupText066() {
			return textEncoding.GetString(encodedBytes, 8864, 26);
		}
		internal static string LookupText067() {
			return textEncoding.GetString(encodedBytes, 8700, 20);
		}
		internal static string LookupText068() {
			return textEncoding.GetString(encodedBytes, 8626, 20);
		}
		internal static string LookupText069() {
			return textEncoding.GetString(encodedBytes, 8488, 20);
		}
		internal static string LookupText070() {
			return textEncoding.GetString(encodedBytes, 8306, 22);
		}
		internal static string LookupText071() {
			return textEncoding.GetString(encodedBytes, 8202, 22);
		}
		internal static string LookupText072() {
			return textEncoding.GetString(encodedBytes, 6798, 22);
		}
		internal static string LookupText073() {
			return textEncoding.GetString(encodedBytes, 7922, 22);
		}
		internal static string LookupText074() {
			return textEncoding.GetString(encodedBytes, 7820, 20);
		}
		internal static string LookupText075() {
			// LookupText075 and this method share 7614. This 30-byte range extends 075 by 8 bytes.
			return textEncoding.GetString(encodedBytes, 7614, 22);
		}
		internal static string LookupText076() {
			return textEncoding.GetString(encodedBytes, 7614, 30);
		}
		internal static string LookupText077() {
			return textEncoding.GetString(encodedBytes, 7454, 14);
		}
		internal static string LookupText078() {
			// A 2-byte range. If the encoding is two bytes per character, this is one character.
			return textEncoding.GetString(encodedBytes, 5456, 2);
		}
		internal static string LookupText079() {
			// This shares 2820 with LookupText080 and differs only in its last two bytes, 20
			// against 22.
			return textEncoding.GetString(encodedBytes, 2820, 20);
		}
		internal static string LookupText080() {
			return textEncoding.GetString(encodedBytes, 2820, 22);
		}
		internal static string LookupText081() {
			return textEncoding.GetString(encodedBytes, 19722, 6);
		}
		internal static string LookupText082() {
			return textEncoding.GetString(encodedBytes, 19778, 10);
		}
		internal static string LookupText083() {
			return textEncoding.GetString(encodedBytes, 5452, 4);
		}
		internal static string LookupText084() {
			return textEncoding.GetString(encodedBytes, 4870, 6);
		}
		internal static string LookupText085() {
			return textEncoding.GetString(encodedBytes, 19886, 10);
		}
		internal static string LookupText086() {
			return textEncoding.GetString(encodedBytes, 19840, 6);
		}
		internal static string LookupText087() {
			// This range, 19836 to 19845, contains LookupText086, which covers 19840 to 19845. The
			// two texts therefore end on the same bytes.
			return textEncoding.GetString(encodedBytes, 19836, 10);
		}
		internal static string LookupText088() {
			return textEncoding.GetString(encodedBytes, 12654, 6);
		}
		internal static string LookupText089() {
			return textEncoding.GetString(encodedBytes, 12600, 6);
		}
		internal static string LookupText090() {
			return textEncoding.GetString(encodedBytes, 20268, 34);
		}
		internal static string LookupText091() {
			return textEncoding.GetString(encodedBytes, 20118, 36);
		}
		internal static string LookupText092() {
			return textEncoding.GetString(encodedBytes, 78, 8);
		}
		internal static string LookupText093() {
			// At 66 bytes, this is among the longest ranges in the file, together with
			// LookupText277 and LookupText284 at 64.
			return textEncoding.GetString(encodedBytes, 2938, 66);
		}
		internal static string LookupText094() {
			return textEncoding.GetString(encodedBytes, 20594, 34);
		}
		internal static string LookupText095() {
			return textEncoding.GetString(encodedBytes, 2104, 12);
		}
		internal static string LookupText096() {
			// This range, 2086 to 2133, fully contains LookupText095, which covers 2104 to 2115.
			return textEncoding.GetString(encodedBytes, 2086, 48);
		}
		internal static string LookupText097() {
			return textEncoding.GetString(encodedBytes, 1746, 20);
		}
		internal static string LookupText098() {
			return textEncoding.GetString(encodedBytes, 21202, 16);
		}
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
		internal static string LookupText103() {
			return textEncoding.GetString(encodedBytes, 21630, 8);
		}
		internal static string LookupText104() {
			return textEncoding.GetString(encodedBytes, 21446, 8);
		}
		internal static string LookupText105() {
			// This range, 21626 to 21637, contains LookupText103, which covers 21630 to 21637. The
			// two texts share their final 8 bytes.
			return textEncoding.GetString(encodedBytes, 21626, 12);
		}
		internal static string LookupText106() {
			// This range, 21442 to 21453, contains LookupText104, which covers 21446 to 21453. The
			// same suffix sharing applies as for 105 and 103.
			return textEncoding.GetString(encodedBytes, 21442, 12);
		}
		internal static string LookupText107() {
			return textEncoding.GetString(encodedBytes, 21894, 6);
		}
		internal static string LookupText108() {
			return textEncoding.GetString(encodedBytes, 17186, 6);
		}
		internal static string LookupText109() {
			return textEncoding.GetString(encodedBytes, 21826, 6);
		}
		internal static string LookupText110() {
			return textEncoding.GetString(encodedBytes, 16378, 6);
		}
		internal static string LookupText111() {
			return textEncoding.GetString(encodedBytes, 8646, 14);
		}
		internal static string LookupText112() {
			return textEncoding.GetString(encodedBytes, 72, 6);
		}
		internal static string LookupText113() {
			return textEncoding.GetString(encodedBytes, 22008, 6);
		}
		internal static string LookupText114() {
			return textEncoding.GetString(encodedBytes, 21990, 6);
		}
		internal static string LookupText115() {
			return textEncoding.GetString(encodedBytes, 6084, 8);
		}
		internal static string LookupText116() {
			return textEncoding.GetString(encodedBytes, 2248, 14);
		}
		internal static string LookupText117() {
			return textEncoding.GetString(encodedBytes, 22148, 26);
		}
		internal static string LookupText118() {
			return textEncoding.GetString(encodedBytes, 2630, 14);
		}
		internal static string LookupText119() {
			// LookupText118 and this method share 2630, at 14 and 18 bytes. The longer range ends
			// at 2648, exactly where LookupText126 begins.
			return textEncoding.GetString(encodedBytes, 2630, 18);
		}
		internal static string LookupText120() {
			return textEncoding.GetString(encodedBytes, 4800, 14);
		}
		internal static string LookupText121() {
			return textEncoding.GetString(encodedBytes, 10684, 18);
		}
		internal static string LookupText122() {
			return textEncoding.GetString(encodedBytes, 1734, 12);
		}
		internal static string LookupText123() {
			return textEncoding.GetString(encodedBytes, 23038, 16);
		}
		internal static string LookupText124() {
			return textEncoding.GetString(encodedBytes, 1622, 12);
		}
		internal static string LookupText125() {
			return textEncoding.GetString(encodedBytes, 8422, 16);
		}
		internal static string LookupText126() {
			return textEncoding.GetString(encodedBytes, 2648, 14);
		}
		internal static string LookupText127() {
			return textEncoding.GetString(encodedBytes, 23164, 18);
		}
		internal static string LookupText128() {
			return textEncoding.GetString(encodedBytes, 20218, 14);
		}
		internal static string LookupText129() {
			// LookupText128 and this method share 20218, at 14 and 18 bytes. 128 is the prefix.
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
		internal static string LookupText135() {
			return textEncoding.GetString(encodedBytes, 19760, 18);
		}
		internal static string LookupText136() {
			return textEncoding.GetString(encodedBytes, 22762, 12);
		}
		internal static string LookupText137() {
			return textEncoding.GetString(encodedBytes, 22686, 30);
		}
		internal static string LookupText138() {
			return textEncoding.GetString(encodedBytes, 22994, 8);
		}
		internal static string LookupText139() {
			return textEncoding.GetString(encodedBytes, 22954, 26);
		}
		internal static string LookupText140() {
			return textEncoding.GetString(encodedBytes, 148, 16);
		}
		internal static string LookupText141() {
			return textEncoding.GetString(encodedBytes, 68, 10);
		}
		internal static string LookupText142() {
			return textEncoding.GetString(encodedBytes, 23422, 12);
		}
		internal static string LookupText143() {
			return textEncoding.GetString(encodedBytes, 23386, 12);
		}
		internal static string LookupText144() {
			return textEncoding.GetString(encodedBytes, 23322, 10);
		}
		internal static string LookupText145() {
			return textEncoding.GetString(encodedBytes, 23250, 10);
		}
		internal static string LookupText146() {
			return textEncoding.GetString(encodedBytes, 23128, 28);
		}
		internal static string LookupText147() {
			return textEncoding.GetString(encodedBytes, 20758, 10);
		}
		internal static string LookupText148() {
			return textEncoding.GetString(encodedBytes, 20678, 6);
		}
		internal static string LookupText149() {
			return textEncoding.GetString(encodedBytes, 20642, 4);
		}
		internal static string LookupText150() {
			return textEncoding.GetString(encodedBytes, 20592, 2);
		}
		internal static string LookupText151() {
			return textEncoding.GetString(encodedBytes, 1440, 62);
		}
		internal static string LookupText152() {
			return textEncoding.GetString(encodedBytes, 1078, 56);
		}
		internal static string LookupText153() {
			return textEncoding.GetString(encodedBytes, 674, 58);
		}
		internal static string LookupText154() {
			return textEncoding.GetString(encodedBytes, 1400, 2);
		}
		internal static string LookupText155() {
			return textEncoding.GetString(encodedBytes, 6368, 6);
		}
		internal static string LookupText156() {
			return textEncoding.GetString(encodedBytes, 1928, 2);
		}
		internal static string LookupText157() {
			// This pair shares 2236, at 12 and 26 bytes. The longer range also overlaps
			// LookupText116, which starts at 2248.
			return textEncoding.GetString(encodedBytes, 2236, 12);
		}
		internal static string LookupText158() {
			return textEncoding.GetString(encodedBytes, 2236, 26);
		}
		internal static string LookupText159() {
			// This pair shares 2480, at 12 and 26 bytes. The shorter text is the prefix of the
			// longer one.
			return textEncoding.GetString(encodedBytes, 2480, 12);
		}
		internal static string LookupText160() {
			return textEncoding.GetString(encodedBytes, 2480, 26);
		}
		internal static string LookupText161() {
			return textEncoding.GetString(encodedBytes, 7512, 20);
		}
		internal static string LookupText162() {
			return textEncoding.GetString(encodedBytes, 2550, 12);
		}
		internal static string LookupText163() {
			return textEncoding.GetString(encodedBytes, 3282, 16);
		}
		internal static string LookupText164() {
			return textEncoding.GetString(encodedBytes, 3196, 16);
		}
		internal static string LookupText165() {
			return textEncoding.GetString(encodedBytes, 622, 24);
		}
		internal static string LookupText166() {
			return textEncoding.GetString(encodedBytes, 9308, 34);
		}
		internal static string LookupText167() {
			return textEncoding.GetString(encodedBytes, 7036, 4);
		}
		internal static string LookupText168() {
			return textEncoding.GetString(encodedBytes, 4324, 28);
		}
		internal static string LookupText169() {
			return textEncoding.GetString(encodedBytes, 4122, 4);
		}
		internal static string LookupText170() {
			return textEncoding.GetString(encodedBytes, 3738, 14);
		}
		internal static string LookupText171() {
			return textEncoding.GetString(encodedBytes, 3640, 14);
		}
		internal static string LookupText172() {
			return textEncoding.GetString(encodedBytes, 276, 10);
		}
		internal static string LookupText173() {
			return textEncoding.GetString(encodedBytes, 4526, 14);
		}
		internal static string LookupText174() {
			return textEncoding.GetString(encodedBytes, 8364, 4);
		}
		internal static string LookupText175() {
			return textEncoding.GetString(encodedBytes, 5072, 28);
		}
		internal static string LookupText176() {
			return textEncoding.GetString(encodedBytes, 5554, 28);
		}
		internal static string LookupText177() {
			return textEncoding.GetString(encodedBytes, 4846, 24);
		}
		internal static string LookupText178() {
			return textEncoding.GetString(encodedBytes, 5150, 16);
		}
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
		internal static string LookupText199() {
			// This shares 11660 with LookupText235, which reads 28 bytes instead of 24. Methods
			// 202 to 252 follow the same pattern: each 24-byte text at an offset is the prefix of
			// a 28-byte text at the same offset in the later run.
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
		internal static string LookupText216() {
			return textEncoding.GetString(encodedBytes, 1502, 26);
		}
		internal static string LookupText217() {
			return textEncoding.GetString(encodedBytes, 9360, 24);
		}
		internal static string LookupText218() {
			return textEncoding.GetString(encodedBytes, 9200, 24);
		}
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
		internal static string LookupText226() {
			return textEncoding.GetString(encodedBytes, 16818, 24);
		}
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
		internal static string LookupText232() {
			return textEncoding.GetString(encodedBytes, 594, 24);
		}
		internal static string LookupText233() {
			return textEncoding.GetString(encodedBytes, 7008, 24);
		}
		internal static string LookupText234() {
			return textEncoding.GetString(encodedBytes, 11820, 26);
		}
		internal static string LookupText235() {
			// From here through LookupText252, each method reuses an offset from the 199 to 224
			// run and adds 4 bytes. Moving one of these offsets changes two texts.
			return textEncoding.GetString(encodedBytes, 11660, 28);
		}
		internal static string LookupText236() {
			return textEncoding.GetString(encodedBytes, 11500, 28);
		}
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
		internal static string LookupText242() {
			return textEncoding.GetString(encodedBytes, 10294, 28);
		}
		internal static string LookupText243() {
			return textEncoding.GetString(encodedBytes, 10120, 28);
		}
		internal static string LookupText244() {
			return textEncoding.GetString(encodedBytes, 9878, 28);
		}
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
		internal static string LookupText249() {
			return textEncoding.GetString(encodedBytes, 8890, 28);
		}
		internal static string LookupText250() {
			return textEncoding.GetString(encodedBytes, 8732, 28);
		}
		internal static string LookupText251() {
			return textEncoding.GetString(encodedBytes, 8526, 28);
		}
		internal static string LookupText252() {
			return textEncoding.GetString(encodedBytes, 8382, 28);
		}
		internal static string LookupText253() {
			return textEncoding.GetString(encodedBytes, 18338, 28);
		}
		internal static string LookupText254() {
			return textEncoding.GetString(encodedBytes, 8008, 28);
		}
		internal static string LookupText255() {
			return textEncoding.GetString(encodedBytes, 7886, 28);
		}
		internal static string LookupText256() {
			return textEncoding.GetString(encodedBytes, 18532, 28);
		}
		internal static string LookupText257() {
			return textEncoding.GetString(encodedBytes, 594, 28);
		}
		internal static string LookupText258() {
			return textEncoding.GetString(encodedBytes, 7008, 28);
		}
		internal static string LookupText259() {
			// Methods 259 to 262 reuse the starts of 187, 188, 190 and 191, adding 4 bytes to
			// each. Methods 263 to 265 do the same for 194, 196 and 198.
			return textEncoding.GetString(encodedBytes, 6464, 20);
		}
		internal static string LookupText260() {
			return textEncoding.GetString(encodedBytes, 6288, 20);
		}
		internal static string LookupText261() {
			return textEncoding.GetString(encodedBytes, 6152, 20);
		}
		internal static string LookupText262() {
			return textEncoding.GetString(encodedBytes, 6044, 20);
		}
		internal static string LookupText263() {
			return textEncoding.GetString(encodedBytes, 5004, 26);
		}
		internal static string LookupText264() {
			return textEncoding.GetString(encodedBytes, 4820, 26);
		}
		internal static string LookupText265() {
			return textEncoding.GetString(encodedBytes, 4664, 26);
		}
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
		internal static string LookupText270() {
			return textEncoding.GetString(encodedBytes, 6820, 6);
		}
		internal static string LookupText271() {
			return textEncoding.GetString(encodedBytes, 7340, 4);
		}
		internal static string LookupText272() {
			return textEncoding.GetString(encodedBytes, 13892, 16);
		}
		internal static string LookupText273() {
			return textEncoding.GetString(encodedBytes, 7244, 26);
		}
		internal static string LookupText274() {
			return textEncoding.GetString(encodedBytes, 7076, 22);
		}
		internal static string LookupText275() {
			return textEncoding.GetString(encodedBytes, 6956, 14);
		}
		internal static string LookupText276() {
			return textEncoding.GetString(encodedBytes, 7676, 26);
		}
		internal static string LookupText277() {
			return textEncoding.GetString(encodedBytes, 8138, 64);
		}
		internal static string LookupText278() {
			return textEncoding.GetString(encodedBytes, 10716, 36);
		}
		internal static string LookupText279() {
			return textEncoding.GetString(encodedBytes, 10366, 4);
		}
		internal static string LookupText280() {
			return textEncoding.GetString(encodedBytes, 11318, 10);
		}
		internal static string LookupText281() {
			return textEncoding.GetString(encodedBytes, 12824, 6);
		}
		internal static string LookupText282() {
			return textEncoding.GetString(encodedBytes, 13350, 34);
		}
		internal static string LookupText283() {
			return textEncoding.GetString(encodedBytes, 682, 4);
		}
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
		internal static string LookupText298() {
			return textEncoding.GetString(encodedBytes, 14420, 14);
		}
		internal static string LookupText299() {
			return textEncoding.GetString(encodedBytes, 14324, 16);
		}
		internal static string LookupText300() {
			return textEncoding.GetString(encodedBytes, 14208, 16);
		}
		internal static string LookupText301() {
			return textEncoding.GetString(encodedBytes, 14172, 18);
		}
		internal static string LookupText302() {
			return textEncoding.GetString(encodedBytes, 14068, 18);
		}
		internal static string LookupText303() {
			return textEncoding.GetString(encodedBytes, 14018, 16);
		}
		internal static string LookupText304() {
			return textEncoding.GetString(encodedBytes, 13920, 16);
		}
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
		internal static string LookupText310() {
			return textEncoding.GetString(encodedBytes, 17046, 6);
		}
		internal static string LookupText311() {
			return textEncoding.GetString(encodedBytes, 16972, 6);
		}
		internal static string LookupText312() {
			return textEncoding.GetString(encodedBytes, 12556, 6);
		}
		internal static string LookupText313() {
			return textEncoding.GetString(encodedBytes, 16882, 12);
		}
		internal static string LookupText314() {
			return textEncoding.GetString(encodedBytes, 16792, 12);
		}
		internal static string LookupText315() {
			return textEncoding.GetString(encodedBytes, 16700, 12);
		}
		internal static string LookupText316() {
			return textEncoding.GetString(encodedBytes, 16614, 12);
		}
		internal static string LookupText317() {
			return textEncoding.GetString(encodedBytes, 16508, 12);
		}
		internal static string LookupText318() {
			return textEncoding.GetString(encodedBytes, 13222, 12);
		}
		internal static string LookupText319() {
			return textEncoding.GetString(encodedBytes, 16404, 10);
		}
		internal static string LookupText320() {
			return textEncoding.GetString(encodedBytes, 20582, 10);
		}
		internal static string LookupText321() {
			return textEncoding.GetString(encodedBytes, 16264, 10);
		}
		internal static string LookupText322() {
			return textEncoding.GetString(encodedBytes, 16146, 10);
		}
		internal static string LookupText323() {
			return textEncoding.GetString(encodedBytes, 16044, 10);
		}
		internal static string LookupText324() {
			return textEncoding.GetString(encodedBytes, 16010, 10);
		}
		internal static string LookupText325() {
			return textEncoding.GetString(encodedBytes, 15898, 12);
		}
		internal static string LookupText326() {
			return textEncoding.GetString(encodedBytes, 15854, 12);
		}
		internal static string LookupText327() {
			return textEncoding.GetString(encodedBytes, 15814, 12);
		}
		internal static string LookupText328() {
			return textEncoding.GetString(encodedBytes, 15726, 12);
		}
		internal static string LookupText329() {
			return textEncoding.GetString(encodedBytes, 13942, 12);
		}
		internal static string LookupText330() {
			return textEncoding.GetString(encodedBytes, 14566, 12);
		}
		internal static string LookupText331() {
			return textEncoding.GetString(encodedBytes, 15556, 10);
		}
		internal static string LookupText332() {
			// This starts 2 bytes after LookupText331 and ends at the same byte, 15566. It is 331
			// without its first two bytes.
			return textEncoding.GetString(encodedBytes, 15558, 8);
		}
		internal static string LookupText333() {
			return textEncoding.GetString(encodedBytes, 658, 2);
		}
		internal static string LookupText334() {
			return textEncoding.GetString(encodedBytes, 17532, 52);
		}
		internal static string LookupText335() {
			return textEncoding.GetString(encodedBytes, 4474, 52);
		}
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
		internal static string LookupText341() {
			return textEncoding.GetString(encodedBytes, 5130, 4);
		}
		internal static string LookupText342() {
			return textEncoding.GetString(encodedBytes, 1050, 6);
		}
		internal static string LookupText343() {
			// This range, 19058 to 19063, covers LookupText340 (19058 to 19061) and LookupText346
			// (19060 to 19063). Both of those ranges fall inside this one.
			return textEncoding.GetString(encodedBytes, 19344, 6);
		}
		internal static string LookupText344() {
			return textEncoding.GetString(encodedBytes, 19204, 4);
		}
		internal static string LookupText345() {
			return textEncoding.GetString(encodedBytes, 19120, 4);
		}
		internal static string LookupText346() {
			return textEncoding.GetString(encodedBytes, 19060, 4);
		}
		internal static string LookupText347() {
			// This range, 19118 to 19123, contains LookupText345, which covers 19120 to 19123, and
			// shares its last 4 bytes with it.
			return textEncoding.GetString(encodedBytes, 19118, 6);
		}
		internal static string LookupText348() {
			return textEncoding.GetString(encodedBytes, 19058, 6);
		}
		internal static string LookupText349() {
			// This extends LookupText344, which reads 4 bytes at the same offset 19204, by 2
			// bytes.
			return textEncoding.GetString(encodedBytes, 19204, 6);
		}
		internal static string LookupText350() {
			return textEncoding.GetString(encodedBytes, 22948, 6);
		}
		internal static string LookupText351() {
			return textEncoding.GetString(encodedBytes, 18932, 12);
		}
		internal static string LookupText352() {
			// This range, 16054 to 16067, lies inside none of the nearby 16080 texts. It sits
			// directly after LookupText323, which ends at 16054.
			return textEncoding.GetString(encodedBytes, 16054, 14);
		}
		internal static string LookupText353() {
			return textEncoding.GetString(encodedBytes, 18794, 14);
		}
		internal static string LookupText354() {
			return textEncoding.GetString(encodedBytes, 14830, 12);
		}
		internal static string LookupText355() {
			return textEncoding.GetString(encodedBytes, 18560, 14);
		}
		internal static string LookupText356() {
			return textEncoding.GetString(encodedBytes, 18506, 14);
		}
		internal static string LookupText357() {
			// This range, 13636 to 13647, lies inside LookupText039, which covers 13624 to 13647.
			// The two texts end on the same bytes.
			return textEncoding.GetString(encodedBytes, 13636, 12);
		}
		internal static string LookupText358() {
			// This range, 13126 to 13139, lies inside LookupText042, which covers 13114 to 13153.
			return textEncoding.GetString(encodedBytes, 13126, 14);
		}
		internal static string LookupText359() {
			return textEncoding.GetString(encodedBytes, 2076, 8);
		}
		internal static string LookupText360() {
			return textEncoding.GetString(encodedBytes, 1784, 8);
		}
		internal static string LookupText361() {
			return textEncoding.GetString(encodedBytes, 18204, 34);
		}
		internal static string LookupText362() {
			return textEncoding.GetString(encodedBytes, 4718, 24);
		}
		internal static string LookupText363() {
			return textEncoding.GetString(encodedBytes, 4568, 24);
		}
		internal static string LookupText364() {
			return textEncoding.GetString(encodedBytes, 4300, 24);
		}
		internal static string LookupText365() {
			return textEncoding.GetString(encodedBytes, 4126, 24);
		}
		internal static string LookupText366() {
			return textEncoding.GetString(encodedBytes, 3962, 24);
		}
		internal static string LookupText367() {
			return textEncoding.GetString(encodedBytes, 3758, 24);
		}
		internal static string LookupText368() {
			return textEncoding.GetString(encodedBytes, 3616, 24);
		}
		internal static string LookupText369() {
			return textEncoding.GetString(encodedBytes, 3486, 24);
		}
		internal static string LookupText370() {
			return textEncoding.GetString(encodedBytes, 3352, 24);
		}
		internal static string LookupText371() {
			return textEncoding.GetString(encodedBytes, 3258, 24);
		}
		internal static string LookupText372() {
			return textEncoding.GetString(encodedBytes, 3050, 24);
		}
		internal static string LookupText373() {
			return textEncoding.GetString(encodedBytes, 2778, 24);
		}
		internal static string LookupText374() {
			return textEncoding.GetString(encodedBytes, 2384, 16);
		}
		internal static string LookupText375() {
			return textEncoding.GetString(encodedBytes, 2292, 18);
		}
		internal static string LookupText376() {
			return textEncoding.GetString(encodedBytes, 2184, 18);
		}
		internal static string LookupText377() {
			return textEncoding.GetString(encodedBytes, 2002, 20);
		}
		internal static string LookupText378() {
			return textEncoding.GetString(encodedBytes, 1528, 22);
		}
		internal static string LookupText379() {
			return textEncoding.GetString(encodedBytes, 1318, 22);
		}
		internal static string LookupText380() {
			return textEncoding.GetString(encodedBytes, 1212, 22);
		}
		internal static string LookupText381() {
			return textEncoding.GetString(encodedBytes, 1056, 22);
		}
		internal static string LookupText382() {
			return textEncoding.GetString(encodedBytes, 968, 22);
		}
		internal static string LookupText383() {
			return textEncoding.GetString(encodedBytes, 770, 22);
		}
		internal static string LookupText384() {
			return textEncoding.GetString(encodedBytes, 502, 22);
		}
		internal static string LookupText385() {
			return textEncoding.GetString(encodedBytes, 304, 22);
		}
		internal static string LookupText386() {
			return textEncoding.GetString(encodedBytes, 126, 22);
		}
		internal static string LookupText387() {
			return textEncoding.GetString(encodedBytes, 4618, 22);
		}
		internal static string LookupText388() {
			return textEncoding.GetString(encodedBytes, 12202, 22);
		}
		internal static string LookupText389() {
			return textEncoding.GetString(encodedBytes, 23182, 22);
		}
		internal static string LookupText390() {
			return textEncoding.GetString(encodedBytes, 22746, 16);
		}
		internal static string LookupText391() {
			return textEncoding.GetString(encodedBytes, 22596, 16);
		}
		internal static string LookupText392() {
			return textEncoding.GetString(encodedBytes, 22544, 18);
		}
		internal static string LookupText393() {
			return textEncoding.GetString(encodedBytes, 22014, 24);
		}
		internal static string LookupText394() {
			return textEncoding.GetString(encodedBytes, 21966, 24);
		}
		internal static string LookupText395() {
			return textEncoding.GetString(encodedBytes, 21832, 24);
		}
	}
}
