using Autodesk.Revit.DB;
using DalraVik;

namespace App.Conversion
{
    /// <summary>
    /// The run's shared state: the command sets the transfer type, the import dialog
    /// (ConfigFormHandler.ReadFormSettings) or the exporter fills Settings, and the conversion
    /// reads them.
    /// </summary>
    internal static class AppState
    {
        internal static EnumTransType CurrentTransType;
        // The two 梓 transfer types (the export to the outside review program and its update).
        internal static bool IsAzs => CurrentTransType == EnumTransType.梓_２次部材検討 || CurrentTransType == EnumTransType.梓_差分更新;
        internal static bool IsTalsator;
        internal static MemberSettings Settings = new MemberSettings();
        internal static FileOptions Options = new FileOptions();

        internal class MemberSettings
        {
            // The job file path.
            internal string Name = "";
            // The range box: off (as in the exporter's runs) lets every member through.
            internal bool IsEnabled;
            internal bool IncludeFoundation;
            // 1-based (low, high) axis numbers: X axes, Y axes and levels.
            internal (int, int) XAxisRange;
            internal (int, int) YAxisRange;
            internal (int, int) LevelRange;
            internal bool IncludeColumn;
            internal bool IncludeMidColumn;
            internal bool IncludeFootingColumn;
            internal bool IncludeGirder;
            internal bool IncludeSmallBeam;
            internal bool IncludeWall;
            internal bool IncludeBrace;
            internal bool IncludeSlab;
            internal bool IncludeFootingBase;
            // Plan offset added to every job coordinate.
            internal XYZ Offset = XYZ.Zero;
            internal bool ShowTitle;
            internal string Title = "";
            internal bool IsDetailed;
            internal bool IsOutputEnabled;
            internal (int, int) ExtraRangeA;
            internal (int, int) ExtraRangeB;
            internal (int, int) ExtraRangeC;
            internal bool CheckWallSection;
            internal bool CheckBeamSection;
            internal bool CheckColumn;
            internal bool CheckBrace;
            internal bool CheckFoundation;
            internal bool CheckSlab;
            internal bool CheckHeight;
            internal bool CheckLength;
            internal bool CheckWidth;
            internal bool CheckJoint;
            internal bool CheckFixture;
            internal double Tolerance;
            // The difference options (set by the dialog or the exporter for difference runs only).
            internal App.Project.MemberRegistry.ReportBuilder Changes;
            internal bool IncludeSameLevel;

            internal bool IsCompareTarget(EnumBuzai buzai)
            {
                switch (buzai)
                {
                    case EnumBuzai.柱: return IncludeColumn;
                    case EnumBuzai.間柱: return IncludeMidColumn;
                    case EnumBuzai.基礎柱: return IncludeFootingColumn;
                    case EnumBuzai.大梁: case EnumBuzai.片持大梁: case EnumBuzai.基礎大梁: case EnumBuzai.片持基礎大梁: return IncludeGirder;
                    case EnumBuzai.小梁: case EnumBuzai.片持小梁: case EnumBuzai.基礎小梁: case EnumBuzai.片持基礎小梁: return IncludeSmallBeam;
                    case EnumBuzai.ブレース: return IncludeBrace;
                    case EnumBuzai.壁: case EnumBuzai.雑壁: return IncludeWall;
                    case EnumBuzai.床: return IncludeSlab;
                    default: return IncludeFootingBase;
                }
            }

            // The difference options go into the log; other runs have none to report.
            internal string GetConversionSummary(EnumTransType transType) =>
                transType == EnumTransType.差分変換 && Changes != null ? Changes.BuildReport() : "";
        }

        internal class FileOptions
        {
            internal string FilePath = "";
            internal string NodeConfigPath = "";
        }
    }
}
