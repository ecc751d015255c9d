/*
 * Revit command that runs MappingTable.ImportMappingFile and returns Succeeded once that call
 * returns.
 */
using App.Conversion;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace DalraVik;

[Transaction(TransactionMode.Manual)]
[Regeneration(RegenerationOption.Manual)]
[Journaling(JournalingMode.NoCommandData)]
public class AuxiliaryCommand : IExternalCommand
{
	public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
	{
		MappingTable.ImportMappingFile();
		return Result.Succeeded;
	}
}
