using System.Collections.Generic;
using App.Conversion;
using Autodesk.Revit.DB;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // FoundationBuilder's readers of a Revit type, as the export and the difference update call
    // them (FoundationBuilder.GetElementParts on the model's types).
    public class FoundationTests
    {
        [Fact]
        public void WallAndFloorTypesWithoutLayerMaterialAreRead()
        {
            var document = new Document(new Autodesk.Revit.ApplicationServices.Application());
            RevitModelHelper.Document = document;
            AppState.Settings = new AppState.MemberSettings();
            MappingTable.MappingsByFamily = new Dictionary<(EnumFamily, EnumMappingBuzai), MappingTable.MappingEntry>
            {
                [(EnumFamily.壁, EnumMappingBuzai.壁)] = new MappingTable.MappingEntry(""),
                [(EnumFamily.床, EnumMappingBuzai.床)] = new MappingTable.MappingEntry(""),
            };
            // One structural layer, its material left <By Category> (no material id), as Revit
            // makes a new wall or floor type.
            WallType wallType;
            FloorType floorType;
            using (var template = new Transaction(document, "template"))
            {
                template.Start();
                wallType = new WallType(document, "W200");
                wallType.SetCompoundStructure(CompoundStructure.CreateSingleLayerCompoundStructure(MaterialFunctionAssignment.Structure, 200 / RevitModelHelper.MmPerFoot, ElementId.InvalidElementId));
                floorType = new FloorType(document, "S150", false);
                floorType.SetCompoundStructure(CompoundStructure.CreateSingleLayerCompoundStructure(MaterialFunctionAssignment.Structure, 150 / RevitModelHelper.MmPerFoot, ElementId.InvalidElementId));
                template.Commit();
            }

            Assert.Contains(FoundationBuilder.GetElementParts(wallType, EnumMappingBuzai.壁, EnumFamily.壁), e => e.paramNameText == StringTable.ThicknessText());
            Assert.NotEmpty(FoundationBuilder.GetElementParts(floorType, EnumMappingBuzai.床, EnumFamily.床));
        }
    }
}
