/*
 * Opens the user manual through Explorer from a Man folder beside the add-in's folder. It shows an
 * error dialog with the path when the file is missing, or with the exception message when the
 * launch fails.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using App.Project;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class OpenManualCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		try
		{
			// GetParent goes one level above the assembly's folder, so with the DLL in P\Bin the
			// path is P\Man\ followed by ModelViewer.ResetLabel.
			string manualPath = $"{Directory.GetParent(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location))}\\Man\\{ModelViewer.ResetLabel}";

			if (File.Exists(manualPath))
			{
				Process.Start("Explorer.exe", manualPath);
			}
			else
			{
				MessageBox.Show("【サンプル商会様ヘルプファイル】\r\n" + manualPath, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
		}
		catch (Exception ex)
		{
			MessageBox.Show("アプリケーションの起動に失敗しました。" + ex.Message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
		}
		return Result.Succeeded;
	}
}
