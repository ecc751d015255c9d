/*
 * Revit command that shows fixed two-line text in a message box with no caption and reports
 * success.
 */
using System.Windows.Forms;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class ShowMessageCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		MessageBox.Show("構造 インポート \nバージョン ");
		return Result.Succeeded;
	}
}
