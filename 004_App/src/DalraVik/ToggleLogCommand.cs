/*
 * Revit command that only calls LicenseManager.ReleaseLicense with true, where OnShutdown passes
 * false, and reports success.
 */
using App.Conversion;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class ToggleLogCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		LicenseManager.ReleaseLicense(true);
		return Result.Succeeded;
	}
}
