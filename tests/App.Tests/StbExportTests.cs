using System.Collections.Generic;
using System.IO;
using System.Linq;
using App.Conversion;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using App.Project;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // The export (SecondaryCheckCommand -> DiffExporter) as DiffExporter.CollectRevitData and
    // RunDiffExport run it: the document's members collected and grouped, then StbExporter writes
    // the ST-Bridge 1.4 file the converter reads.
    public class StbExportTests
    {
        private const string HiddenNames =
            "The export needs hidden strings (blank here): RevitModelHelper.CollectStructuralMembers finds a member's parameters by their hidden names " +
            "(EnvironmentText, PositionText) and, with every name blank, takes another entry (InvalidCastException); " +
            "StbExporter.ExportDifference then creates the shared-parameter file under its hidden name (LookupText179).";

        /// <summary>
        /// Levels 1FL (0) and 2FL (3000 mm), grids X1 (x 0), X2 (x 6000) and Y1 (y 0), an RC column
        /// on X1/Y1 from 1FL to 2FL and an RC girder on 2FL from X1 to X2; the mapping table names
        /// the two families.
        /// </summary>
        private static Document SmallFrame()
        {
            var doc = new Document(new Autodesk.Revit.ApplicationServices.Application());
            using (var t = new Transaction(doc, "model"))
            {
                t.Start();
                Level l1 = Level.Create(doc, 0);
                l1.Name = "1FL";
                Level l2 = Level.Create(doc, 3000.0.Toft());
                l2.Name = "2FL";
                Grid.Create(doc, Line.CreateBound(new XYZ(0, (-1000.0).Toft(), 0), new XYZ(0, 1000.0.Toft(), 0))).Name = "X1";
                Grid.Create(doc, Line.CreateBound(new XYZ(6000.0.Toft(), (-1000.0).Toft(), 0), new XYZ(6000.0.Toft(), 1000.0.Toft(), 0))).Name = "X2";
                Grid.Create(doc, Line.CreateBound(new XYZ((-1000.0).Toft(), 0, 0), new XYZ(7000.0.Toft(), 0, 0))).Name = "Y1";
                var column = new FamilySymbol(new Family(doc, "RC-Column", BuiltInCategory.OST_StructuralColumns, StructuralMaterialType.Concrete), "C1");
                var girder = new FamilySymbol(new Family(doc, "RC-Girder", BuiltInCategory.OST_StructuralFraming, StructuralMaterialType.Concrete), "G1");
                column.Activate();
                girder.Activate();
                doc.Create.NewFamilyInstance(XYZ.Zero, column, l1, StructuralType.Column);
                doc.Create.NewFamilyInstance(Line.CreateBound(new XYZ(0, 0, 3000.0.Toft()), new XYZ(6000.0.Toft(), 0, 3000.0.Toft())), girder, l2, StructuralType.Beam);
                t.Commit();
            }
            MappingTable.MappingsByFamily = new Dictionary<(EnumFamily, EnumMappingBuzai), MappingTable.MappingEntry>
            {
                { (EnumFamily.RC角柱, EnumMappingBuzai.RC柱), new MappingTable.MappingEntry("RC-Column") },
                { (EnumFamily.RC梁, EnumMappingBuzai.RC梁), new MappingTable.MappingEntry("RC-Girder") },
            };
            return doc;
        }

        [Fact(Skip = HiddenNames)]
        public void ExportWritesTheLevelsGridsColumnAndGirderThatStbClass14ReadsBack()
        {
            TestHost.UseFreshAppData();
            AppState.CurrentTransType = EnumTransType.梓_２次部材検討;
            // The 梓 export runs in 梓 mode: the model's own levels stand for the job's (nothing in
            // the add-in sets this flag yet).
            AppState.IsAzs = true;
            RevitModelHelper.Document = SmallFrame();
            RevitModelHelper.SortLevelsByElevation();
            ConfigFormHandler.ValidateLevelData(null);
            MemberRegistry.Changes = new List<MemberRegistry.MemberChange>();
            ModelViewer.DiffMembers = new List<ModelViewer.StructMember>();
            ModelSync.LoadFrameGroups(true);
            StbExporter.BuildGroups();
            RebarCollector.CollectFloorGroups();
            RebarCollector.CollectRebar();

            string path = Path.Combine(Path.GetTempPath(), "export-" + System.Guid.NewGuid().ToString("N") + ".stb");
            bool written = false;
            TestHost.CloseDialogsWhile(() => written = new StbExporter().ExportDifference(path));
            Assert.True(written);

            var stb = new STBclass14();
            Assert.Equal("", stb.ReadFile(path));
            Assert.Equal(new[] { "1FL", "2FL" }, stb.StbModel.StbStories.StbStory.Select(s => s.name));
            Assert.Equal(new[] { 0.0, 3000.0 }, stb.StbModel.StbStories.StbStory.Select(s => s.height));
            Assert.Equal(new[] { "X1", "X2" }, stb.StbModel.StbAxes.StbX_Axis.Select(a => a.name));
            Assert.Equal(new[] { "Y1" }, stb.StbModel.StbAxes.StbY_Axis.Select(a => a.name));
            var column = Assert.Single(stb.StbModel.StbMembers.StbColumns);
            var girder = Assert.Single(stb.StbModel.StbMembers.StbGirders);
            var nodes = stb.StbModel.StbNodes.ToDictionary(n => n.id);
            Assert.Equal(0.0, nodes[column.idNode_bottom].z, 3);
            Assert.Equal(3000.0, nodes[column.idNode_top].z, 3);
            Assert.Equal(6000.0, System.Math.Abs(nodes[girder.idNode_end].x - nodes[girder.idNode_start].x), 3);
            Assert.Equal(3000.0, nodes[girder.idNode_start].z, 3);
            Assert.Contains(stb.StbModel.StbSections.StbSecColumns_RC, s => s.id == column.id_section);
            Assert.Contains(stb.StbModel.StbSections.StbSecBeams_RC, s => s.id == girder.id_section);
        }
    }
}
