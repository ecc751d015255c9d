/*
 * Revit application entry point. On startup it caches the application icon, finds or creates a
 * ribbon panel named ModelViewer.ElevationLabel, fills one pulldown with command buttons, then
 * ensures the data folder exists and loads the configuration. On shutdown it releases the license,
 * saves the configuration and clears the data folder when no other matching process remains.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Media.Imaging;
using App.Conversion;
using App.Project;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class RevitLNK : IExternalApplication
{
	internal const string ConfigFolder = "\\Configuration";

	public Result OnShutdown(UIControlledApplication application)
	{
		LicenseManager.ReleaseLicense(false);
		ClsMain.Conf.Save();
		try
		{
			// A count of one or less means no other process runs under that name, so the data
			// folder is cleared; any error here is swallowed so shutdown still succeeds.
			if (Process.GetProcessesByName(StringTable.Fragment806Len10()).Length <= 1)
			{
				DataFolderManager.ClearDataFolder();
			}
		}
		catch (Exception)
		{
		}
		return Result.Succeeded;
	}

	public Result OnStartup(UIControlledApplication application)
	{
		string rbnName = ModelViewer.ElevationLabel;
		string location = GetType().Assembly.Location;
		string folder = Path.GetDirectoryName(location) + Path.DirectorySeparatorChar;
		string iconPath = folder + ModelViewer.RotateLabel;
		LicenseManager.ResetFeatureFlags();
		// The icon comes from a short-lived configuration form and is kept in ClsMain.AppIcon,
		// which FrmLog later assigns to its window.
		using (FrmConfInitial form = new FrmConfInitial())
		{
			ClsMain.AppIcon = form.Icon;
		}
		// A panel with this name that already exists is reused, with a separator before the new
		// pulldown.
		RibbonPanel panel = application.GetRibbonPanels().Find(a => a.Name == rbnName)!;
		if (panel == null)
		{
			panel = application.CreateRibbonPanel(rbnName);
		}
		else
		{
			panel.AddSeparator();
		}
		// Each className has to name a command class in this assembly, because the button binds to
		// ModelViewer.SideLabel plus a StringTable fragment plus that name.
		List<(string buttonText, string className, string tooltip, string longDescription, string icon, bool separatorAfter)> list = new List<(string, string, string, string, string, bool)>();
		list.Add((ModelViewer.PlanLabel + "ｲﾝﾎﾟｰﾄ", "InitialConversionCommand", ModelViewer.PlanLabel + " スーパー構造 インポート", "", iconPath, true));
		list.Add((ModelViewer.PlanLabel + "ｲﾝﾎﾟｰﾄ", "DiffConversionCommand", ModelViewer.PlanLabel + " スーパー構造 インポート", "", iconPath, true));
		list.Add(("ﾊﾞｰｼﾞｮﾝ", "ShowMessageCommand", "バージョン表記", "", "", true));
		list.Add(("ｲｸｽﾎﾟｰﾄ", "OpenManualCommand", "使い方マニュアル (PDF)", "", "", false));
		list.Add(("ﾄﾞｸﾞﾅ", "AboutCommand", "プラグインについて", "", "", true));
		list.Add(("report", "ToggleLogCommand", "とりあえず", "", "", false));
		PulldownButton pulldown = panel.AddItem(new PulldownButtonData(rbnName, rbnName)) as PulldownButton;
		pulldown.ToolTip = rbnName;
		if (File.Exists(iconPath))
		{
			pulldown.LargeImage = new BitmapImage(new Uri(iconPath));
		}
		// addToPanel never changes, so every button goes into the pulldown and none goes straight onto
		// the panel.
		bool addToPanel = false;
		foreach (var item in list)
		{
			PushButton button = null;
			if (!addToPanel)
			{
				button = pulldown.AddPushButton(new PushButtonData(item.className, item.buttonText, location, ModelViewer.SideLabel + StringTable.Fragment448Len2() + item.className));
			}
			else
			{
				button = panel.AddItem(new PushButtonData(item.className, item.buttonText, location, ModelViewer.SideLabel + StringTable.Fragment448Len2() + item.className)) as PushButton;
			}
			if (item.separatorAfter)
			{
				pulldown.AddSeparator();
			}
			button.ToolTip = item.tooltip;
			button.LongDescription = item.longDescription;
			if (item.icon != "")
			{
				// Any non-empty icon entry loads the shared image iconPath, not the path given in the
				// tuple.
				if (File.Exists(iconPath))
				{
					button.LargeImage = new BitmapImage(new Uri(iconPath));
				}
			}
			else
			{
				// Entries without an icon get an empty bitmap with a 32 by 8 decode size.
				BitmapImage largeImage = new BitmapImage
				{
					DecodePixelHeight = 8,
					DecodePixelWidth = 32
				};
				button.LargeImage = largeImage;
			}
		}
		DataFolderManager.EnsureDataFolder();
		ClsMain.Conf.Load();
		return Result.Succeeded;
	}
}
