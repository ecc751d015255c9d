/*
 * Nested helpers for the foundation builder: enums for beam rotation cases and for the ways an
 * instance can be changed, a tolerance holder, and small classes that each keep a reference value
 * in a public field. Their methods compare one candidate against that stored value and return a
 * bool, so the field must be assigned before any method is called. String equality here is ordinal
 * and case-sensitive.
 */
using System.Runtime.InteropServices;
using Autodesk.Revit.DB;
using static GarroLor.FileFormat;
using App.Project;
using DiffCommon;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        private enum EnumSBeamRotate
        {
            Rot90or270,
            Rot180,
            Otherwise
        }

        internal enum EnumChangeInstance
        {
            move,
            copy,
            deleteInsert
        }

        /// <summary>
        /// Auto layout lets the runtime choose the field order, so this struct cannot be marshaled
        /// to unmanaged code.
        /// </summary>
        [StructLayout(LayoutKind.Auto)]
        private struct SearchTolerance
        {
            public double Tolerance;
        }

        private sealed partial class KisoStaHolder
        {
            internal bool MatchesFugo(KUISTAxStructure sta)
            {
                return sta.Fugo == kisoSta.Fugo;
            }
        }

        private sealed class FoundationContext2
        {
            public FFFSTAxStructure SourceSta;

            internal bool MatchesFugo(FFFHAIxStructure hai)
            {
                return hai.Fugo == SourceSta.Fugo;
            }
        }

        private sealed class PolygonByHaiGuidFilter
        {
            public FFFHAIxStructure SourceHai;

            internal bool MatchesLineAndGuid(Polygon3DArrayxStructure polygon)
            {
                // Both tests must pass, so a polygon with a matching GUID is still rejected unless
                // its LineID is 2002.
                return polygon.LineID == 2002 && polygon.GUID == SourceHai.GUID;
            }
        }

        private sealed class KuisByFugoMatcher
        {
            public FFFSTAxStructure kisoSta;

            internal bool MatchesFugo(KUISTAxStructure sta)
            {
                return sta.Fugo == kisoSta.Fugo;
            }
        }

        private sealed class LevelFilter2
        {
            public ElementId levelId;
            public string levelName;

            internal bool MatchesLevelId(Level level)
            {
                return level.Id == levelId;
            }

            /// <summary>
            /// This matches on the summary's Label, whereas LevelNameLookupState matches on Key; a
            /// null levelName matches only summaries whose Label is null.
            /// </summary>
            internal bool MatchesLevelName(MemberRegistry.MemberSummary summary)
            {
                return summary.Label == levelName;
            }
        }

        private sealed class LevelNameLookupState
        {
            public string sirLevelName;

            internal bool MatchesSirLevelName(MemberRegistry.MemberSummary summary)
            {
                return summary.Key == sirLevelName;
            }
        }

        private sealed class InstanceBinding2
        {
            public EnumParamKind paramKind;
            public FamilyInstance Instance;

            internal bool MatchesParamKind(MemberRegistry.ParamValue value)
            {
                return value.Kind == paramKind;
            }

            internal bool MatchesTypeName(MemberRegistry.MemberRecord record)
            {
                // Instance must be set first; a null Instance or Symbol throws here instead of
                // returning false.
                return record.TypeName == Instance.Symbol.Name;
            }
        }

        private sealed class InsertionState
        {
            public EnumParamKind paramKind;
            public FamilyInstance Instance;

            internal bool MatchesParamKind(MemberRegistry.ParamValue value)
            {
                return value.Kind == paramKind;
            }

            /// <summary>
            /// A record matches only when its TypeName equals the instance symbol's name exactly,
            /// the same test InstanceBinding2 applies.
            /// </summary>
            internal bool MatchesTypeName(MemberRegistry.MemberRecord record)
            {
                return record.TypeName == Instance.Symbol.Name;
            }
        }
    }
}
