/*
 * Revit command for the 梓_２次部材検討 transfer: it stores the active document, UI document and command
 * data in RevitModelHelper's shared fields, then runs DiffExporter.ExecuteExport.
 */
using System;
using System.Windows.Forms;
using App.Conversion;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class SecondaryCheckCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		RevitModelHelper.Document = commandData.Application.ActiveUIDocument.Document;
		RevitModelHelper.UiDocument = commandData.Application.ActiveUIDocument;
		RevitModelHelper.CommandData = commandData;
		try
		{
			AppState.CurrentTransType = EnumTransType.梓_２次部材検討;
			DiffExporter.ExecuteExport();
		}
		catch (Exception ex)
		{
			// A failure is logged and also shown to the user with the exception message, yet Revit
			// is still told the command succeeded.
			CommonHelpers.LogException(ex, "");
			MessageBox.Show("梓P3変換失敗。\n\n" + ex.Message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
		}
		return Result.Succeeded;
	}
}
