/*
 * Collects log entries in one static list shared by all callers and renders them as the log
 * window's text. Callers add entries with AddEntry or AddEntryById while a conversion runs.
 * BuildLogText later reads every entry collected so far, formats each with LogEntry.ToString, and
 * adds a header chosen by the log kind.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using App.Project;
using DalraVik;
using DiffCommon;

namespace App.Conversion;

internal class LogBuilder
{
	/// <summary>
	/// One log line whose type picks a leading mark. The detail and note are appended only when
	/// they are non-empty.
	/// </summary>
	internal class LogEntry
	{
		internal EnumLogType EntryType;

		internal string Message;

		internal string Detail;

		internal string Note;

		internal LogEntry(EnumLogType logType, string message, string logDetail = "", string logSet = "")
		{
			EntryType = logType;
			Message = message;
			Detail = logDetail;
			Note = logSet;
		}

		public override string ToString()
		{
			StringBuilder stringBuilder = new StringBuilder();
			// Types other than 開発, エラー and 警告 get no mark but keep the following space, so an エラー
			// entry with message M and no detail or note renders as "× M".
			string text = ((EntryType == EnumLogType.開発) ? "□" : ((EntryType == EnumLogType.エラー) ? "×" : ((EntryType == EnumLogType.警告) ? "◇" : "")));
			stringBuilder.Append(text + " " + Message);
			if (Detail != "")
			{
				stringBuilder.Append(" " + ModelViewer.PlanLabel + " " + Detail);
			}
			if (Note != "")
			{
				stringBuilder.Append($"    ({Note}");
			}
			return stringBuilder.ToString();
		}
	}

	internal static List<LogEntry> entries;

	internal static void AddEntry(EnumLogType logType, string message, string logDetail = "", string logSet = "")
	{
		entries.Add(new LogEntry(logType, message, logDetail, logSet));
	}

	internal static void AddEntryById(EnumLogType logType, EnumID id, string logDetail = "", string logSet = "")
	{
		string text = "";
		if (id == EnumID.None)
		{
			text = StringTable.Fragment6102Len6();
		}
		AddEntry(logType, text, logDetail, logSet);
	}

	internal static string BuildLogText(EnumLog log, EnumTransType enumTransType)
	{
		StringBuilder stringBuilder = new StringBuilder();
		// The first line carries the system name, an extra suffix when HasSmzFeature is set, and
		// the executing assembly's version.
		stringBuilder.AppendLine("変換元 " + ClsMain.SystemName + (LicenseManager.HasSmzFeature ? "(簡略化サンプル建設様確認)" : "") + "SIRBIMライブラリのバージョン " + Assembly.GetExecutingAssembly().GetName().Version + StringTable.Fragment5698Len12());
		if (log == EnumLog.None)
		{
			stringBuilder.Append(entries.Select(l => l.ToString()).ConcatWith(StringTable.Fragment16Len4()));
		}
		else if (log == EnumLog.初期変換_変換前確認_断面)
		{
			stringBuilder.Append(entries.Select(l => l.ToString()).ConcatWith(StringTable.Fragment16Len4()));
		}
		else if (log == EnumLog.初期変換_部材変換後 || log == EnumLog.差分インポート_部材変換後 || log == EnumLog.差分エクスポート_部材変換後 || log == EnumLog.差分エクスポート_梓 || log == EnumLog.差分インポート_部材変換後_梓)
		{
			// Entries of type 変換時間 do not count here, so a list with only timings, or none at all,
			// gets the second header; either way every entry, timings included, is listed.
			if (entries.Where(l => l.EntryType != EnumLogType.変換時間).Any())
			{
				stringBuilder.AppendLine("[構造エラー/警告]");
				stringBuilder.Append(entries.Select(l => l.ToString()).ConcatWith(StringTable.Fragment16Len4()));
			}
			else
			{
				stringBuilder.AppendLine("[構造 エラー/警告 なし]");
				stringBuilder.AppendLine(entries.Select(l => l.ToString()).ConcatWith(StringTable.Fragment16Len4()));
			}
			// The two 梓 kinds get no conversion summary, and log values matched by no branch
			// produce the header line alone.
			if (log != EnumLog.差分エクスポート_梓 && log != EnumLog.差分インポート_部材変換後_梓)
			{
				stringBuilder.AppendLine();
				stringBuilder.AppendLine(AppState.Settings.GetConversionSummary(enumTransType));
			}
		}
		return stringBuilder.ToString();
	}
}
