/*
 * Revit command that starts a difference conversion: it stores the active document, UI document
 * and command data in RevitModelHelper's shared fields, sets the transfer type to 差分変換, then runs
 * ConfigFormHandler.RunInitialSetup.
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
public class DiffConversionCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		RevitModelHelper.Document = commandData.Application.ActiveUIDocument.Document;
		RevitModelHelper.UiDocument = commandData.Application.ActiveUIDocument;
		RevitModelHelper.CommandData = commandData;
		try
		{
			AppState.CurrentTransType = EnumTransType.差分変換;
			ConfigFormHandler.RunInitialSetup();
		}
		catch (Exception e)
		{
			// Failures are logged rather than passed to Revit, so the command still reports
			// success.
			CommonHelpers.LogException(e, "");
		}
		return Result.Succeeded;
	}
}
