/*
 * Gathers section and model data into keyed tally groups and settles the most frequent value in
 * each group. CollectRebar walks StbExporter.AllSections, reads pairs of bar label and count
 * parameters from beam sections, and files each count under a RebarGroup key. CollectFloorGroups
 * reads concrete strength from beam and floor elements in ModelSync.CurrentGroups and files it
 * under a MemberGroup keyed by member kind and level name. Both methods rebuild their static list,
 * add values through ValueTally.AddValue, and finish by calling ResolveDominant on every group, so
 * Dominant and HasMultiple are set only after a collect call returns.
 */
using System.Collections.Generic;
using System.Linq;
using System;
using Autodesk.Revit.DB;
using DalraVik;

namespace App.Conversion
{
    class RebarCollector
    {
        /// <summary>
        /// Both lists stay null until the matching collect method runs, and each call replaces its
        /// list instead of adding to it.
        /// </summary>
        internal static List<MemberGroup> FloorGroups = null;
        internal static List<RebarGroup> RebarGroups = null;

        /// <summary>
        /// 多数決で最大のstringを決める
        /// </summary>
        internal static string PickMostCommon(List<string> values)
        {
            if (!values.Any()) return "";
            List<string> tempStrList = values.Distinct().ToList();
            if (tempStrList.Count == 1) return tempStrList[0];
            // Counts how often each distinct value appears in the input; for example, [a, b, a]
            // gives distinct [a, b] with counts [2, 1].
            List<int> distinctCntList = tempStrList.Select(eo => values.Count(eu => eu == eo)).ToList();
            // FindIndex returns the first index that holds the highest count, so a tie goes to the
            // earliest entry in the distinct list, and [a, b] with counts [1, 1] returns a.
            int maxIdx = distinctCntList.FindIndex(w => w == distinctCntList.Max());
            return tempStrList[maxIdx];
        }

        /// <summary>
        /// リストを配筋情報でかき集める
        /// </summary>
        internal static bool CollectRebar()
        {
            // Groups from an earlier run are discarded, because the list starts empty on every
            // call.
            RebarGroups = new List<RebarGroup>();
            foreach (StbExporter.SectionInfo sec in StbExporter.AllSections)
            {
                // buzai starts as the section's EnumBuzai and may be replaced below before
                // AddRebar puts it into a group key.
                EnumBuzai buzai = sec.EnumBuzai;
                EnumRebarBui rebarBui = EnumRebarBui.主筋;
                // Only sections whose BuzaiEnum is nonzero and equals EnumBuzaiSB.大梁 or
                // EnumBuzaiSB.小梁 add bars; every other section adds nothing.
                if (sec.BuzaiEnum != 0)
                {
                    if (sec.BuzaiEnum == EnumBuzaiSB.大梁 || sec.BuzaiEnum == EnumBuzaiSB.小梁)
                    {
                        // These four checks run in order on the same variable, and each one sees
                        // the result of the checks before it. For example, 片持基礎大梁 becomes 基礎大梁,
                        // which none of the later checks match, so it stays 基礎大梁.
                        if (buzai == EnumBuzai.片持基礎大梁) buzai = EnumBuzai.基礎大梁;
                        if (buzai == EnumBuzai.大梁) buzai = EnumBuzai.片持大梁;
                        if (buzai == EnumBuzai.基礎小梁) buzai = EnumBuzai.片持基礎小梁;
                        if (buzai == EnumBuzai.小梁) buzai = EnumBuzai.片持小梁;

                        rebarBui = EnumRebarBui.主筋;
                        {
                            // Each call passes the parameter names of a bar label and its count,
                            // and AddRebar drops the pair if either value is missing.
                            AddRebar(StringTable.LookupText118(), StringTable.LookupText119());
                            AddRebar(StringTable.LookupText120(), StringTable.LookupText121());
                            AddRebar(StringTable.LookupText122(), StringTable.LookupText123());
                            AddRebar(StringTable.LookupText124(), StringTable.LookupText125());
                            AddRebar(StringTable.LookupText126(), StringTable.LookupText127());
                            AddRebar(StringTable.LookupText128(), StringTable.LookupText129());
                        }

                        rebarBui = EnumRebarBui.せん断補強筋;
                        {
                            AddRebar(StringTable.LookupText130(), StringTable.LookupText131());
                            AddRebar(StringTable.LookupText132(), StringTable.LookupText133());
                            AddRebar(StringTable.LookupText134(), StringTable.LookupText135());
                        }

                        // This is a local function, so it reads buzai, rebarBui and sec as
                        // they stand at each call. That is why rebarBui is set before each block
                        // of calls.
                        void AddRebar(string rebarName, string rebarCntName)
                        {
                            // Both lookups default to an empty string, so a section lacking either
                            // parameter adds nothing.
                            string strrebarName = StbExporter.GetStringParam(sec.SecParamList, rebarName, "");
                            string strrebarCnt = StbExporter.GetStringParam(sec.SecParamList, rebarCntName, "");
                            if (strrebarName == "" || strrebarCnt == "") return;

                            // A label found in the diameter list is keyed by kind, bar role, label
                            // and the section's PrimaryKey; any other label is keyed by the label
                            // alone.
                            if (GarroLor.BasicTool.get_RebarDiameterList(false).Contains(strrebarName))
                            {
                                // A match means this kind, role, label and section key were seen
                                // before, so the count is tallied in that group and no new group
                                // is added. For example, two pairs in one section that read the
                                // same label with counts 4 and 6 give one group with entries 4 and
                                // 6.
                                RebarGroup existing = RebarGroups.Find(f =>
                                    f.Key.Buzai == buzai &&
                                    f.Key.RebarKind == rebarBui &&
                                    f.Key.Label == strrebarName &&
                                    f.Key.Location == sec.Key.PrimaryKey);
                                if (existing == null)
                                {
                                    RebarGroups.Add(new RebarGroup(strrebarCnt, buzai, rebarBui, sec.Key.PrimaryKey, strrebarName));
                                }
                                else
                                    existing.AddValue(strrebarCnt);
                            }
                            else
                            {
                                // Labels outside the diameter list share one group per label
                                // across all sections, kinds and roles; the new group's other key
                                // fields are left unset.
                                RebarGroup existing = RebarGroups.Find(f => f.Key.Label == strrebarName);
                                if (existing == null)
                                {
                                    RebarGroups.Add(new RebarGroup(strrebarCnt, strrebarName));
                                }
                                else
                                    existing.AddValue(strrebarCnt);
                            }
                        }
                    }
                }
            }

            // Dominant and HasMultiple are filled in only here, after every section has been
            // tallied.
            RebarGroups.ForEach(er => er.ResolveDominant());
            return true;
        }

        /// <summary>
        /// リストを床情報でかき集める
        /// </summary>
        internal static bool CollectFloorGroups()
        {
            // The list is rebuilt from empty on each call.
            FloorGroups = new List<MemberGroup>();
            //全族データを検索して、部材、部材名、使用部材を作成する
            for (int e = 0; e < 5; e++)
            {

                List<EnumBuzai> enumBuzaiList;
                // The pass number e selects the member kinds: passes 0 and 1 read beam groups, 2
                // and 3 read sub-beam groups, and 4 reads floors. The second kind in a list is
                // tallied under the first kind, because the group key uses only enumBuzaiList[0].
                switch (e)
                {
                    case 0:
                        enumBuzaiList = new List<EnumBuzai>() { EnumBuzai.基礎大梁, EnumBuzai.片持基礎大梁 };
                        break;
                    case 1:
                        enumBuzaiList = new List<EnumBuzai>() { EnumBuzai.大梁, EnumBuzai.片持大梁 };
                        break;
                    case 2:
                        enumBuzaiList = new List<EnumBuzai>() { EnumBuzai.基礎小梁, EnumBuzai.片持基礎小梁 };
                        break;
                    case 3:
                        enumBuzaiList = new List<EnumBuzai>() { EnumBuzai.小梁, EnumBuzai.片持小梁 };
                        break;
                    case 4:
                        enumBuzaiList = new List<EnumBuzai>() { EnumBuzai.床 };
                        break;
                    default:
                        enumBuzaiList = new List<EnumBuzai>();
                        break;
                }

                // Beam groups 0 to 3 use only RC or SRC members and take the first record of each
                // group. Floors in group 4 use SlabFrames as they are, with no kind or role filter.
                List<RevitModelHelper.MemberRecord> records =
                    0 <= e && e <= 1 ? ModelSync.CurrentGroups.BeamGroups.Where(f =>
                          enumBuzaiList.Contains(f[0].Kind) &&
                          (f[0].Role == EnumKind.RC || f[0].Role == EnumKind.SRC)).Select(f => f[0]).ToList() :
                    2 <= e && e <= 3 ? ModelSync.CurrentGroups.SubBeamGroups.Where(f =>
                          enumBuzaiList.Contains(f[0].Kind) &&
                          (f[0].Role == EnumKind.RC || f[0].Role == EnumKind.SRC)).Select(f => f[0]).ToList() :
                    e == 4 ? ModelSync.CurrentGroups.SlabFrames :
                    new List<RevitModelHelper.MemberRecord>();

                foreach (RevitModelHelper.MemberRecord record in records)
                {
                    string effStrength = "";

                    switch (e)
                    {
                        // Beam strength is read from the instance and, when that is empty, from
                        // its family symbol; the cast requires each beam record's Element to be a
                        // FamilyInstance.
                        case int f when (0 <= f && f <= 3):
                           var instance = (FamilyInstance)record.Element;
                            //family直接
                            effStrength = RevitModelHelper.GetParameterText(instance, BuiltInParameter.STRUCTURAL_CONCRETE_STRENGTH);
                            if (effStrength == "")
                            { //type
                                effStrength = RevitModelHelper.GetParameterText(instance.Symbol, BuiltInParameter.STRUCTURAL_CONCRETE_STRENGTH);
                            }
                            break;
                        case 4:
                            // Floors read the floor element first and fall back to its FloorType
                            // when the element gives an empty string.
                            var floor = (Floor)record.Element;
                            effStrength = RevitModelHelper.GetParameterText(floor, BuiltInParameter.STRUCTURAL_CONCRETE_STRENGTH);
                            if (effStrength == "")
                            { //type
                                effStrength = RevitModelHelper.GetParameterText(floor.FloorType, BuiltInParameter.STRUCTURAL_CONCRETE_STRENGTH);
                            }
                            break;
                        default:
                            continue;
                    }

                    // The stripped strength is what gets tallied, so values that differ only by
                    // the marker text count as one value.
                    effStrength = StripStrengthSuffix(effStrength);
                    // Beams take the level name from the record's Note, and floors replace it
                    // below.
                    string levelName = record.Note;

                    //床の場合はレベル情報は意味をもたないので、入れ替える
                    if (e == 4)
                    {
                        //最も0に近い最下部の床を基準にする
                        double minZ = record.Points.Min(f => f.Z);
                        //GL情報を取っていないので、すべてのLevelから取る
                        List<double> levelElevDList = RevitModelHelper.Levels.Select(lv => Math.Abs(Ext.Tomm(lv.Elevation) - minZ)).ToList();
                        // Chooses the level whose elevation, converted by Ext.Tomm, lies nearest
                        // to the floor's lowest point Z. For example, levels at 0 and 3000 with
                        // minZ 2800 give distances 2800 and 200, so the second level is chosen,
                        // and a tie goes to the earlier level. Min throws if Levels or Points is
                        // empty.
                        double distMin = levelElevDList.Min();
                        int minIdx = levelElevDList.FindIndex(f => f == distMin);
                        levelName = RevitModelHelper.Levels[minIdx].Name;//正しいのはこれ
                    }
                    // There is one group per pair of first kind and level name, and each group
                    // tallies the strengths found there.
                    MemberGroup existing = FloorGroups.Find(f => f.Key.Buzai == enumBuzaiList[0] && f.Key.Name == levelName);
                    if (existing == null)
                        FloorGroups.Add(new MemberGroup(effStrength, enumBuzaiList[0], levelName));
                    else
                        existing.AddValue(effStrength);
                }
            }

            // Each group's most frequent strength is settled only after all five passes finish.
            FloorGroups.ForEach(eq => eq.ResolveDominant());

            return true;
        }

        /// <summary>
        /// 梁、柱の←のあとのデータを削除する
        /// </summary>
        private static string StripStrengthSuffix(string strength)
        {
            // Replace removes every occurrence of the marker text, not just the first, and a
            // string without the marker comes back unchanged.
            string resString = strength;
            if (resString.Contains(StringTable.LookupText117()))
            {
                resString = resString.Replace(StringTable.LookupText117(), "");
            }

            return resString;
        }


        /// <summary>
        /// 値を集計する汎用Class
        /// </summary>
        internal class ValueTally
        {
            /// <summary>
            /// 入ってるデータとカウント
            /// </summary>
            internal List<TallyItem> Entries;
            /// <summary>
            /// 複数の値が入っているかを判別する
            /// </summary>
            internal bool HasMultiple;
            /// <summary>
            /// カウントが最も多いものを詰める
            /// </summary>
            internal string Dominant;

            /// <summary>
            /// Values are compared by exact string equality, so 4 and 04 become separate entries; a
            /// repeated value raises its Count, and a new value starts at 1.
            /// </summary>
            internal void AddValue(string value)
            {
                TallyItem item = Entries.Find(krs => krs.Value == value);
                if (item != null)
                {
                    //見つかったらカウントを足す
                    item.Count++;
                }
                else
                {
                    //見つからなかったらあたらしく登録する
                    Entries.Add(new TallyItem(value));
                }
            }

            internal void ResolveDominant()
            {
                // HasMultiple is true whenever more than one distinct value was added, whatever
                // their counts.
                HasMultiple = Entries.Count > 1;
                // Find returns the first entry whose count equals the highest, so a tie goes to
                // the value added first; for example, a:2, b:3, c:3 gives b. The constructor seeds
                // one entry, so a match exists.
                Dominant = Entries.Find(a => a.Count == Entries.Max(b => b.Count)).Value;
            }

            internal ValueTally(string value)
            {
                Entries = new List<TallyItem>() {new TallyItem(value)};
            }

            internal class TallyItem
            {
                internal string Value;
                internal int Count;

                internal TallyItem(string value)
                {
                    Value = value;
                    Count = 1;
                }
            }
        }

        /// <summary>
        /// 部材と階ごとのClass
        /// </summary>
        internal class MemberGroup : ValueTally
        {
            internal MemberKey Key;

            /// <summary>
            /// The first value becomes the first tally entry, and Key holds the kind and level name
            /// that CollectFloorGroups searches by.
            /// </summary>
            internal MemberGroup(string value, EnumBuzai buzai, string name) : base(value)
            {
                Key = new MemberKey { Buzai = buzai, Name = name };
            }

            internal class MemberKey
            {
                internal EnumBuzai Buzai;
                internal string Name;

                //非比較要素を含む比較
                internal bool Matches(EnumBuzai buzai, string name)
                {
                    // Returns true only when both the kind and the name are equal, and the names
                    // are compared with ordinal string equality.
                    return Buzai == buzai && name == Name;
                }
            }
        }

        /// <summary>
        /// 鉄筋のClass
        /// </summary>
        internal class RebarGroup : ValueTally
        {
            internal RebarKey Key;

            /// <summary>
            /// This constructor builds the full key used for labels that are found in the diameter
            /// list.
            /// </summary>
            internal RebarGroup(string value, EnumBuzai buzai, EnumRebarBui rebarKind, string location, string label) : base(value)
            {
                Key = new RebarKey { Buzai = buzai, RebarKind = rebarKind, Location = location, Label = label };
            }

            /// <summary>
            /// This constructor builds a label-only key, so Buzai and RebarKind keep their enum
            /// defaults and Location stays null.
            /// </summary>
            internal RebarGroup(string value, string label) : base(value)
            {
                Key = new RebarKey { Label = label };
            }

            internal class RebarKey
            {
                internal EnumBuzai Buzai;
                internal EnumRebarBui RebarKind;
                internal string Location;
                internal string Label;

                //非比較要素を含む比較
                internal bool MatchesRebar(string label, EnumRebarBui rebarKind, string location, EnumBuzai buzai)
                {
                    // For labels in the diameter list, the incoming kind is mapped first, and it
                    // must then equal the stored Buzai together with label, role and location.
                    // Other labels are matched on label and role only.
                    if (GarroLor.BasicTool.get_RebarDiameterList(false).Contains(label))
                    {
                        int id;
                        // The four listed kinds are replaced by the enum value cast from a fixed
                        // integer; any other kind is cast to its own integer and back, so it is
                        // compared unchanged.
                        switch (buzai)
                        {
                            //Revitの定義が元でそれに合わせたのでこれはしようがない
                            case EnumBuzai.片持基礎大梁:
                                id = 5;
                                break;
                            case EnumBuzai.基礎小梁:
                                id = 10;
                                break;
                            case EnumBuzai.大梁:
                                id = 4;
                                break;
                            case EnumBuzai.小梁:
                                id = 8;
                                break;
                            default:
                                id = (int) buzai;
                                break;
                        }

                        EnumBuzai mappedBuzai = (EnumBuzai) id;

                        return Label == label && RebarKind == rebarKind && Buzai == mappedBuzai && Location == location;
                    }
                    else
                    {
                        return Label == label && RebarKind == rebarKind;
                    }
                }
            }
        }
    }
}
