/*
 * Revit command for the initial conversion: it stores the active document, UI document and command
 * data in RevitModelHelper's shared fields, sets the transfer type to 初期変換, then runs
 * ConfigFormHandler.RunTransactionGroup. Any exception is logged and success is still reported.
 */
using System;
using App.Conversion;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class InitialConversionCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		RevitModelHelper.Document = commandData.Application.ActiveUIDocument.Document;
		RevitModelHelper.UiDocument = commandData.Application.ActiveUIDocument;
		RevitModelHelper.CommandData = commandData;
		try
		{
			AppState.CurrentTransType = EnumTransType.初期変換;
			ConfigFormHandler.RunTransactionGroup();
		}
		catch (Exception e)
		{
			CommonHelpers.LogException(e, "");
		}
		return Result.Succeeded;
	}
}
