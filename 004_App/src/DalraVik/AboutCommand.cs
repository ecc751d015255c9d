/*
 * Revit command that shows the about dialog modally, disposes it after it closes and reports
 * success.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class AboutCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		using (FrmAbout frmAbout = new FrmAbout())
		{
			frmAbout.ShowDialog();
		}
		return Result.Succeeded;
	}
}
