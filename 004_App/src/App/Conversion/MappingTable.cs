/*
 * Builds a lookup from family and member category to target Revit family names out of a CSV
 * mapping table kept in the user's application-data folder. The table is read as plain text, or as
 * AES-decrypted Base64 when LicenseManager.HasSmzFeature is set. BuildMappings walks the rows in
 * order: marker rows set the current member category or switch between family rows and condition
 * rows, and that state carries over to the rows that follow. Family rows are checked against the
 * families loaded in the open document, and each problem is collected as a LogBuilder entry and
 * shown in a log dialog. PrepareMappingFiles copies default tables into the user folder when files
 * are missing, ImportMappingFile copies in a table the user picks, and the FindFamily lookups need
 * BuildMappings to have filled MappingsByFamily first.
 */
using App.Project;
using Autodesk.Revit.DB;
using DalraVik;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using CsvLog = App.Conversion.LogBuilder;
using Fn = App.Conversion.CommonHelpers;
using Mes = App.Conversion.StringTable;
using DiffCommon;

//----------
namespace App.Conversion
{
	/// <summary>
	/// マッピングテーブルのパスをまとめて定義・読込
	/// </summary>
	class MappingTable
	{
		/// <summary>RVTファイルを含めたフォルダ</summary>
		static string parentDir;

		/// <summary>マッピングテーブルのファイルパス</summary>
		internal static string Fnam_MappingTable => Folder_MappingTable + Mes.ReadTextAt7344Length28();
		/// <summary>
		/// Path of the table variant read in place of Fnam_MappingTable when
		/// LicenseManager.HasSmzFeature is set, by ReadCSV and CheckSmzFileExists.
		/// </summary>
		internal static string Fnam_MappingTableSmz => Folder_MappingTable + Mes.ReadTextAt22314Length38();
		/// <summary>
		/// Recomputed on every access from the roaming ApplicationData folder,
		/// ModelViewer.FrontLabel and a fixed numeric segment, so every path built on it follows
		/// the current values.
		/// </summary>
		internal static string Folder_MappingTable => $"{Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)}{Mes.й()}{ModelViewer.FrontLabel}{Mes.й()}{2025}";
		const string in_file_MT_csv = "マッピングテーブル.csv";
		const string in_file_MT_excel = "マッピングテーブル.xlsm";
		/// <summary>
		/// Used only as text inside the message shown when old tables are moved aside.
		/// </summary>
		const int ENCODE = 4;

		/// <summary>族・部材区分ごとのマッピング情報</summary>
		internal static Dictionary<(EnumFamily, EnumMappingBuzai), MappingEntry> MappingsByFamily;

		/// <summary>
		/// parentDir is the parent of the folder that holds the running assembly, plus a suffix;
		/// PrepareMappingFiles copies the default tables from there.
		/// </summary>
		static MappingTable()
		{
			parentDir = $"{Directory.GetParent(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location))}{Mes.ReadTextAt2262Length20()}";
		}

		/// <summary>
		/// One mapping target, created by the first family row for a key, plus the conditions that
		/// later condition rows add to it.
		/// </summary>
		internal class MappingEntry
		{
			internal MappingEntry(string newFamilyName)
			{
				this.FamilyName = newFamilyName;
				ComponentLists = new Dictionary<string, (List<string> lst, bool IsFamName)>();
				Aliases = new[] { this.FamilyName };
				// Under IsAzs the passed name holds several candidates, which are split by
				// Fn.ParseCsvFields; the first becomes FamilyName and all are kept in Aliases, so
				// lookups can match any of them.
				if (AppState.IsAzs)
				{
					Aliases = Fn.ParseCsvFields(newFamilyName);
					this.FamilyName = Aliases[0];
				}
			}

			/// <summary>
			/// 対応するrvtファイル名
			/// </summary>
			internal string GetFamilyName(EnumBuzai kbn = EnumBuzai.柱)
			{
				return FamilyName;
			}

			/// <summary>
			/// 対応するrvtファイル名の候補一覧
			/// </summary>
			internal string[] Aliases;

			/// <summary>
			/// 対応するrvtファイル名
			/// </summary>
			internal string FamilyName;

			/// <summary>
			/// csv抽出条件：条件、EnumMapCond
			/// </summary>
			internal Dictionary<string, (List<string> lst, bool IsFamName)> ComponentLists;
		}

		/// <summary>
		/// マッピング対象か判定して、対応するRvtファイル名を取得する
		/// </summary>
		internal static EnumFamily FindFamilyForBuzais(string dwgFamilyName, EnumMappingBuzai[] mappingBuzais, out EnumMappingBuzai mapBuzai)
		{
			// Tries the categories in array order and stops at the first hit, returning that
			// category through mapBuzai; an empty array or no hit gives EnumFamily.no for both.
			EnumFamily ret = EnumFamily.no;
			mapBuzai = EnumMappingBuzai.no;
			foreach (EnumMappingBuzai kbn in mappingBuzais)
			{
				ret = FindFamilyForBuzai(dwgFamilyName, kbn);
				if (ret != EnumFamily.no)
				{
					mapBuzai = kbn;
					break;
				}
			}
			return ret;
		}

		/// <summary>
		/// マッピング対象か判定して、対応するRvtファイル名を取得する
		/// </summary>
		internal static EnumFamily FindFamilyForBuzai(string dwgFamilyName, EnumMappingBuzai kbn)
		{
			// Scans the enum in declaration order and returns the first family whose entry for kbn
			// has an exactly equal FamilyName or, under IsAzs, lists the name among its Aliases;
			// MappingsByFamily must already be built or this throws NullReferenceException.
			foreach (EnumFamily ef in Enum.GetValues(typeof(EnumFamily)))   // 部品一覧のチェック230324
			{
				if (MappingsByFamily.ContainsKey((ef, kbn)))
				{
					if (MappingsByFamily[(ef, kbn)].FamilyName == dwgFamilyName)
					{
						return ef;
					}
					if (AppState.IsAzs && MappingsByFamily[(ef, kbn)].Aliases.Contains(dwgFamilyName))
					{
						return ef;
					}
				}
			}
			return EnumFamily.no;
		}

		/// <summary>
		/// マッピングテーブルのcsvを格納する
		/// </summary>
		internal static bool BuildMappings(EnumTransType transType)
		{
			_ = Fnam_MappingTable;
			// Starts a fresh log so the check at the end counts only problems from this build,
			// including the one ReadCSV adds when reading fails.
			CsvLog.entries = new List<CsvLog.LogEntry>();
			List<EnumFamily> families = FoundationBuilder.GetFamilies();
			List<string> lst;
			// On a read failure the log is shown and false returned before MappingsByFamily is
			// replaced, so the previous mappings stay in place.
			if (!ReadCSV(out lst))
			{
				using (FrmLog frm = new FrmLog(EnumLog.初期変換_変換前確認_Mapping, transType))
				{
					frm.ShowDialog();
				}
				return false;
			}

			try
			{
				MappingsByFamily = new Dictionary<(EnumFamily, EnumMappingBuzai), MappingEntry>();
				// All families loaded in the current document, used to confirm that each mapped
				// family exists.
				List<Family> alFamily = new FilteredElementCollector(RevitModelHelper.Document).OfClass(typeof(Family)).ToElements().OfType<Family>().ToList();
				// State carried across rows: the current category, the family of the last family
				// row (which condition rows attach to), and whether rows are family rows (true) or
				// condition rows.
				EnumMappingBuzai mappingBuzai = EnumMappingBuzai.RC柱;
				EnumFamily enFamily = EnumFamily.no;
				bool IsCheck = true;
				foreach (string row in lst)
				{
					List<string> spD = Fn.ParseCsvFields(row).Select(x => x.Trim()).ToList();

					#region IDO判定
					//type id、id判定
					if (spD[0].StartsWith(Mes.ReadTextAt1928Length4()))
					{
						// A recognised marker sets the category for the rows below it; one marker
						// instead switches the row mode by its second field, and unrecognised
						// markers are ignored.
						switch (spD[0])
						{
							case string key when key == Mes.ReadTextAt6970Length10():
								{
									mappingBuzai = EnumMappingBuzai.RC柱;
									break;
								}
							case string key when key == Mes.ReadTextAt6722Length8():
								{
									mappingBuzai = EnumMappingBuzai.S柱;
									break;
								}
							case string key when key == Mes.ReadTextAt12504Length10():
								{
									mappingBuzai = EnumMappingBuzai.RC梁;
									break;
								}
							case string key when key == Mes.ReadTextAt6774Length10():
								{
									mappingBuzai = EnumMappingBuzai.S小梁;
									break;
								}
							case string key when key == Mes.ReadTextAt6678Length8():
								{
									mappingBuzai = EnumMappingBuzai.S梁;
									break;
								}
							case string key when key == Mes.ReadTextAt6572Length12():
								{
									mappingBuzai = EnumMappingBuzai.SRC柱;
									break;
								}
							case string key when key == Mes.ReadTextAt6496Length12():
								{
									mappingBuzai = EnumMappingBuzai.SRC梁;
									break;
								}
							case string key when key == Mes.ReadTextAt6352Length12():
								{
									mappingBuzai = EnumMappingBuzai.RC小梁;
									break;
								}
							case string key when key == Mes.ReadTextAt6240Length12():
								{
									mappingBuzai = EnumMappingBuzai.ブレース;
									break;
								}
							case string key when key == Mes.ReadTextAt6204Length14():
								{
									mappingBuzai = EnumMappingBuzai.SRC小梁;
									break;
								}
							case string key when key == Mes.ReadTextAt6096Length6():
								{
									mappingBuzai = EnumMappingBuzai.壁;
									break;
								}
							case string key when key == Mes.ReadTextAt6064Length6():
								{
									mappingBuzai = EnumMappingBuzai.床;
									break;
								}
							case string key when key == Mes.ReadTextAt6656Length8():
								{
									mappingBuzai = EnumMappingBuzai.基礎杭;
									break;
								}
							case string key when key == Mes.ReadTextAt5964Length20():
								{
									// A second field other than the two recognised values leaves
									// the mode unchanged.
									if (spD[1] == Mes.ҝ())
									{
										IsCheck = true;
									}
									else if (spD[1] == Mes.ReadTextAt5776Length18())
									{
										IsCheck = false;
									}
									break;
								}
							default:
								{
									break;
								}
						}
					}
					//マッピング対象行
					else if(spD[0] != "" && spD[0] != Mes.и() && spD.Count >= 2)
					{
						// Rows with an empty first field, the marker row also searched for by
						// ReadFileVersion, or fewer than two fields do not reach this point.
						if (IsCheck)
						{
							// Wall and floor get one entry with an empty family name, created by
							// the first row of that category; the row's own fields are not used.
							if (mappingBuzai == EnumMappingBuzai.壁 || mappingBuzai == EnumMappingBuzai.床)
							{
								enFamily = mappingBuzai == EnumMappingBuzai.壁 ? EnumFamily.壁 : EnumFamily.床;
								string newFamilyName2 = "";
								if (!MappingsByFamily.ContainsKey((enFamily, mappingBuzai)))
								{
									MappingsByFamily.Add((enFamily, mappingBuzai), new MappingEntry(newFamilyName2));
								}
							}
							else
							{
								// An unrecognised first field gives EnumFamily.no, and an entry is
								// still stored under that value.
								enFamily = ParseFamily(spD[0]);

								string newFamilyName = spD[1];
								// Under IsAzs all fields after the first are joined, so
								// MappingEntry can split them back into aliases.
								if (AppState.IsAzs)
								{
									newFamilyName = spD.Skip(1).ConcatWith(Mes.Fragment3892Len2());
								}
								// An empty name column falls back to the first field, so a row
								// like "X," maps to a family named X.
								if (newFamilyName == "")
								{
									newFamilyName = spD[0];
								}
								Family family = alFamily.Find(x => x.Name == newFamilyName);
								// Under IsAzs each alias field is tried in order and the first
								// loaded family wins, replacing the lookup above; if none is
								// loaded, family ends up null.
								if (AppState.IsAzs)
								{
									for (int ii = 1; ii < spD.Count; ii++)
									{
										family = alFamily.Find(x => x.Name == spD[ii]);
										if (family != null)
										{
											break;
										}
									}
								}
								// Only when the name column was empty and the default family is
								// not loaded, the six roll and lip families are retried under an
								// alternate name; if that one is loaded, its name is stored
								// instead. ParseFamily accepts the same alternate names.
								if (family == null && spD[1] == "")
								{
									if (newFamilyName == ExtEnum.ToText(EnumFamily.S梁RollC) || newFamilyName == ExtEnum.ToText(EnumFamily.S梁Roll2C)
										|| newFamilyName == ExtEnum.ToText(EnumFamily.S梁3断面RollC) || newFamilyName == ExtEnum.ToText(EnumFamily.ﾌﾞﾚｰｽRollL)
										|| newFamilyName == ExtEnum.ToText(EnumFamily.ﾌﾞﾚｰｽRoll2L) || newFamilyName == ExtEnum.ToText(EnumFamily.ﾌﾞﾚｰｽLipC))
									{
										var oldVerFamName = newFamilyName == ExtEnum.ToText(EnumFamily.S梁RollC) ? Mes.ReadTextAt4894Length18()
											: newFamilyName == ExtEnum.ToText(EnumFamily.S梁Roll2C) ? Mes.ReadTextAt18694Length20()
											: newFamilyName == ExtEnum.ToText(EnumFamily.S梁3断面RollC) ? Mes.ReadTextAt5166Length24()
											: newFamilyName == ExtEnum.ToText(EnumFamily.ﾌﾞﾚｰｽRollL) ? Mes.ReadTextAt5354Length24()
											: newFamilyName == ExtEnum.ToText(EnumFamily.ﾌﾞﾚｰｽRoll2L) ? Mes.ReadTextAt5466Length26()
											: Mes.ReadTextAt5582Length24();
										family = alFamily.Find(x => x.Name == oldVerFamName);
										if (family != null)
										{
											newFamilyName = oldVerFamName;
										}
									}
								}
								// The first row for a key decides the stored name; later rows for
								// the same key are still checked but do not change the entry.
								if (!MappingsByFamily.ContainsKey((enFamily, mappingBuzai)))
								{
									MappingsByFamily.Add((enFamily, mappingBuzai), new MappingEntry(newFamilyName));
								}
								// A missing family is reported only if
								// FoundationBuilder.GetFamilies lists it; for piles the stored
								// name is cleared instead of logging an error.
								if (family == null)
								{
									if (families.Contains(enFamily))
									{
										if (enFamily == EnumFamily.杭)
										{
											MappingsByFamily[(enFamily, EnumMappingBuzai.基礎杭)].FamilyName = ""; // 設定不要
										}
										else
										{
											// The error text gets a suffix for small beams,
											// another for beams, and none for other categories.
											string GetName = (mappingBuzai == EnumMappingBuzai.RC小梁 || mappingBuzai == EnumMappingBuzai.S小梁) ?
												Mes.ReadTextAt4706Length8() : mappingBuzai == EnumMappingBuzai.RC梁 || mappingBuzai == EnumMappingBuzai.S梁 ? Mes.ReadTextAt4786Length8() : "";
											CsvLog.AddEntry(EnumLogType.エラー, newFamilyName + GetName + Mes.ReadTextAt4640Length24(), "", "");
										}
									}
								}
								else
								{
									// A family that is loaded but has no types is also an error.
									ISet<ElementId> elements = family.GetFamilySymbolIds();

									if (elements == null || !elements.Any())
									{
										CsvLog.AddEntry(EnumLogType.エラー, newFamilyName + Mes.ReadTextAt4440Length34(), "", "");
									}
								}
							}
						}
						else
						{
							// The key is the second field and the values are the non-empty fields
							// from the third on; ",K,,V" gives K→[V], false, while ",K" gives
							// K→[K], true, marking the key itself as a family name.
							string conditionKey = spD[1];
							List<string> values = new List<string>();
							bool isFamName = false;
							for (int i = 2; i < spD.Count(); i++)
							{
								if (spD[i] != "")
								{
									values.Add(spD[i]);
								}
							}
							if (!values.Any())
							{
								values.Add(conditionKey);
								isFamName = true;
							}

							// A duplicate key, or no entry for the current family and category,
							// makes this throw; the row is then dropped and the first condition
							// kept.
							try
							{
								MappingsByFamily[(enFamily, mappingBuzai)].ComponentLists.Add(conditionKey, (values, isFamName));
							}
							catch
							{
							}
						}
					}
				#endregion
				}
			}
			catch (Exception e)
			{
				// Any other exception stops processing of the remaining rows and records an error,
				// so the method returns false.
				Fn.LogException(e, "");
				CsvLog.AddEntry(EnumLogType.エラー, Mes.ReadTextAt4150Length52() + e.Message, "", "");
			}

			// Every logged entry, even one for a single row, makes the build fail after the dialog
			// closes, while MappingsByFamily keeps what was built.
			if (CsvLog.entries.Any())
			{
				using (FrmLog frm = new FrmLog(EnumLog.初期変換_変換前確認_Mapping, transType))
				{
					frm.ShowDialog();
				}
				return false;
			}
			return true;
		}

		/// <summary>new族名からEnumFamilyを取得_有無面上げてるrfaに対処</summary>
		internal static EnumFamily ParseFamily(string key)
		{
			// First tries an exact match against each enum value's ToText in declaration order;
			// the alternate names are accepted only with the SMZ feature.
			foreach (EnumFamily ef in Enum.GetValues(typeof(EnumFamily)))   // 部品一覧のチェック230324
			{
				if (ef.ToText() == key)
				{
					return ef;
				}
			}
			if (LicenseManager.HasSmzFeature)
			{
				if (key == Mes.ReadTextAt4894Length18())  
				{
					return EnumFamily.S梁RollC;
				}
				if (key == Mes.ReadTextAt18694Length20())  
				{
					return EnumFamily.S梁Roll2C;
				}
				if (key == Mes.ReadTextAt5166Length24())  
				{
					return EnumFamily.S梁3断面RollC;
				}
				if (key == Mes.ReadTextAt5354Length24())  
				{
					return EnumFamily.ﾌﾞﾚｰｽRollL;
				}
				if (key == Mes.ReadTextAt5466Length26())  
				{
					return EnumFamily.ﾌﾞﾚｰｽRoll2L;
				}
				if (key == Mes.ReadTextAt5582Length24())  
				{
					return EnumFamily.ﾌﾞﾚｰｽLipC;
				}
			}
			return EnumFamily.no;
		}

		/// <summary>
		/// マッピングファイルを読み込む
		/// </summary>
		private static bool ReadCSV(out List<string> lstMap)
		{
			bool ret = true;
			lstMap = new List<string>();
			// The license decides both which file is read and whether it is decrypted; a missing
			// file is logged and makes BuildMappings fail.
			string z = LicenseManager.HasSmzFeature ? Fnam_MappingTableSmz : Fnam_MappingTable;
			if (!File.Exists(z))
			{
				CsvLog.AddEntry(EnumLogType.エラー, Mes.ReadTextAt3782Length42() + z, "", "");
				return false;
			}
			try
			{
				if (LicenseManager.HasSmzFeature)
				{
					// The whole file is read as one Base64 string, decrypted, then split on three
					// separators with empty entries kept.
					string str = File.ReadAllText(z, Encoding.GetEncoding(Mes.Fragment3542Len18()));
					str = Decrypt(str);
					lstMap = str.Split(new string[] { Mes.Fragment16Len4(), Mes.ReadTextAt16Length2(), Mes.ReadTextAt18Length2() }, StringSplitOptions.None).ToList();
				}
				else
				{
					// The plain table is read line by line in the same code-page encoding.
					lstMap = File.ReadAllLines(z, Encoding.GetEncoding(Mes.Fragment3542Len18())).ToList();
				}
			}
			catch (Exception ex)
			{
				CsvLog.AddEntry(EnumLogType.エラー, Mes.ReadTextAt3402Length44() + z + Mes.Ώ() + ex.Message, "", "");
				ret = false;
			}
			return ret;
		}

		/// <summary>csv復号化</summary>
		private static string Decrypt(string targetDecryptString)
		{
			// Non-Base64 input throws FormatException and a wrong key or bad padding throws
			// CryptographicException; ReadCSV logs these and ImportMappingFile treats them as an
			// invalid file.
			byte[] targetDecryptBytes = System.Convert.FromBase64String(targetDecryptString);

			byte[] plainText = null;

			// デフォルト値は CBC、PKCS7 であり、Key、IV は暗号・復号の双方で一致している必要がある
			using (AesManaged aesManaged = new AesManaged())
			{
				// AES with a 256-bit key and CBC with PKCS7 padding; the UTF-8 bytes of the stored
				// key and IV strings must be 32 and 16 bytes long or the setters throw.
				aesManaged.KeySize = 256;    // 256bit で暗号化
				aesManaged.BlockSize = 128;  // AES では常に 128bit
				aesManaged.Mode = CipherMode.CBC;

				// IV、Key は byte[] で指定する
				aesManaged.IV = Encoding.UTF8.GetBytes(Mes.ReadTextAt3140Length32());   // 初期ベクトル
				aesManaged.Key = Encoding.UTF8.GetBytes(Mes.ReadTextAt2860Length64());  // 暗号鍵(Key)

				aesManaged.Padding = PaddingMode.PKCS7;

				// 初期化ベクトルや暗号鍵(Key)を使用し、AES256 で復号する
				ICryptoTransform decryptor = aesManaged.CreateDecryptor();

				plainText = decryptor.TransformFinalBlock(targetDecryptBytes, 0, targetDecryptBytes.Length);
			}

			// Base64 text is ASCII, so the code page used to read the file leaves it unchanged;
			// the decrypted bytes are decoded as UTF-8.
			return Encoding.UTF8.GetString(plainText);
		}

		/// <summary>
		/// コンバータsmz用のマッピングファイルがあるか確認する
		/// </summary>
		internal static bool CheckSmzFileExists()
		{
			// Without the SMZ feature this always returns true; otherwise a missing SMZ table
			// shows an error and returns false.
			if (LicenseManager.HasSmzFeature && !File.Exists(Fnam_MappingTableSmz))
			{
				MessageBox.Show(Fnam_MappingTableSmz + Mes.ReadTextAt2400Length24(), DalraVik.ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}
			return true;
		}

		/// <summary>
		/// マッピングファイルが無ければ初期ファイルをコピーする
		/// </summary>
		internal static bool PrepareMappingFiles()
		{
			bool ret = true;
			// Registers the code-page provider so that Encoding.GetEncoding can resolve legacy
			// code pages on .NET Core and later.
			Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
			bool blnCopy = false;
			bool blnOtherVer = false;
			// A missing main table or companion CSV triggers copying; ReadFileVersion is reached
			// only when both files exist.
			if (!File.Exists(Fnam_MappingTable) || !File.Exists(Folder_MappingTable + Mes.ReadTextAt2262Length30()))
			{
				blnOtherVer = true;
			}
			else if (ReadFileVersion())
			{
				blnOtherVer = true;
				blnCopy = true;
			}

			if (blnOtherVer)
			{
				try
				{
					if (!Directory.Exists(Folder_MappingTable))
					{
						Directory.CreateDirectory(Folder_MappingTable);
					}

					string origCsv = parentDir + Mes.ReadTextAt2262Length30();
					string origExcel = parentDir + Mes.ReadTextAt7344Length28();
					string userCsv = Folder_MappingTable + Mes.ReadTextAt2262Length30();

					if (blnCopy)
					{
						// Before the defaults are copied, existing user files are renamed with
						// today's date so their contents are kept in the same folder.
						string oldCsv = $"{Folder_MappingTable}{Mes.ReadTextAt2022Length8()}{DateTime.Today.ToString(Mes.ReadTextAt1962Length16())}{Mes.ReadTextAt180Length2()}{Mes.ReadTextAt430Length28()}";
						string oldExcel = $"{Folder_MappingTable}{Mes.ReadTextAt2022Length8()}{DateTime.Today.ToString(Mes.ReadTextAt1962Length16())}{Mes.ReadTextAt180Length2()}{Mes.ReadTextAt1674Length26()}";
						File.Move(userCsv, oldCsv);
						File.Move(Fnam_MappingTable, oldExcel);
						MessageBox.Show(Mes.ReadTextAt1372Length44() + ENCODE + Mes.ReadTextAt340Length148() + userCsv + Mes.ReadTextAt16Length52(), DalraVik.ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Information);
					}
					// Only missing files are copied, so a user file that still exists is kept when
					// only the other one was absent.
					if (!File.Exists(userCsv))
					{
						File.Copy(origCsv, userCsv);
					}

					if (!File.Exists(Fnam_MappingTable))
					{
						File.Copy(origExcel, Fnam_MappingTable);
					}

				}
				catch (Exception ex)
				{
					// Files copied before the failure stay in place; the method reports false
					// after showing the error.
					Fn.LogException(ex, "");
					ret = false;
					MessageBox.Show(Mes.ReadTextAt23204Length42() + ex.Message, DalraVik.ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
			return ret;
		}

		/// <summary>
		/// マッピングファイルのバージョン行を読み込む（現状は常にFalse）
		/// </summary>
		/// <returns></returns>
		internal static bool ReadFileVersion()
		{
			Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);

			// Reads the main table and parses the first line that contains the marker text, or an
			// empty string when there is none; the file must exist or ReadAllLines throws.
			string[] strVer = Fn.ParseCsvFields(File.ReadAllLines(Fnam_MappingTable, Encoding.GetEncoding(Mes.Fragment3542Len18()))
					.ToList().Find(x => x.Contains(Mes.и())) ?? "");
			if (strVer.Count() > 1)
			{
				_ = int.TryParse(strVer[1], out int currentVer);
			}
			return false;
		}

		/// <summary>csvファイル上書き読み込み</summary>
		internal static void ImportMappingFile()
		{
			OpenFileDialog ofdAddRelation = new OpenFileDialog
			{
				Title = Mes.ReadTextAt22074Length24(),
				Filter = Mes.ReadTextAt22774Length40(),
				AddExtension = true,
				AutoUpgradeEnabled = true,
				CheckFileExists = true,
				CheckPathExists = true,
				DereferenceLinks = true,
				Multiselect = false,
				ReadOnlyChecked = false,
				RestoreDirectory = true,
				SupportMultiDottedExtensions = true,
				ValidateNames = true
			};
			if (ofdAddRelation.ShowDialog() != DialogResult.OK)
			{
				return;
			}
			// Files whose extension matches the stored one exactly are read as plain lines; any
			// other file is decrypted, whatever the license.
			bool strOrg = Path.GetExtension(ofdAddRelation.FileName) == Mes.ReadTextAt1692Length8();
			List<string> lst = new List<string>();

			Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
			bool IsMapping = true;
			if(strOrg)
			{
				lst = File.ReadAllLines(ofdAddRelation.FileName, Encoding.GetEncoding(Mes.Fragment3542Len18())).ToList();
			}
			else
			{
				try
				{
					lst = Decrypt(File.ReadAllText(ofdAddRelation.FileName, Encoding.GetEncoding(Mes.Fragment3542Len18()))).Split(new string[] { Mes.Fragment16Len4(), Mes.ReadTextAt16Length2(), Mes.ReadTextAt18Length2() }, StringSplitOptions.None).ToList();
				}
				catch
				{
					IsMapping = false;
				}

			}
			// A file is accepted only if its first line, trimmed, equals ModelViewer.TopLabel.
			if(!IsMapping || lst.Count == 0 || lst[0].Trim() != ModelViewer.TopLabel)
			{
				MessageBox.Show(Mes.ReadTextAt22462Length54(), DalraVik.ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			try
			{
				// Copies into the mapping folder under the same file name, overwriting, and skips
				// the copy when the source already is that path; mappings are not rebuilt here, so
				// the file takes effect on the next BuildMappings only if its path matches the one
				// ReadCSV reads.
				string path = Folder_MappingTable + Mes.й() + Path.GetFileName(ofdAddRelation.FileName);
				if (ofdAddRelation.FileName != path)
				{
					File.Copy(ofdAddRelation.FileName, path, true);
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(Mes.ReadTextAt22074Length44() + ex.Message, DalraVik.ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

		}
	}
}
