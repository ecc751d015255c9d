/*
 * Reads the column, post, girder, beam and brace elements of a parsed XML design model into typed
 * member lists under StbModel.StbMembers, with one private method for each member kind. Each
 * method sets the shared elmName label and reports 0% progress. It then fetches its elements with
 * GetNodes, creates the target list if it is still null, and appends one object per element,
 * converting each known attribute with GetInt, GetDouble, GetString or GetBool. A second pass over
 * the same elements compares every attribute name, ignoring case, against that kind's known list
 * and calls AddWarning for any other name. The methods share elmName and StbModel but do not call
 * one another.
 */
using System.Collections.Generic;
using System.Text;
using System.Xml;

/// <summary>
///ステップ　設計モデル用クラス
/// </summary>
public partial class STBclass20
{
    //XMLフォーマットから読み込み　柱
    private void ReadColumns(XmlDocument doc)
    {
        // elmName is a shared field, not a local. Each Read method overwrites it with its own label,
        // and the progress text and every warning below read it, so it must be set before the
        // first ShowProgress call.
        elmName = "柱(StbColumns)";

        // 進捗表示
        this.ShowProgress(elmName + " 読み込み", 0);

        // GetNodes is asked for the element name StbColumn. The rest of the method works on this
        // single list, both when building members and when checking attributes.
        XmlNodeList nodes = this.GetNodes(doc, "StbColumn");
        // With no matching elements the whole body is skipped. The list under StbModel.StbMembers
        // keeps its old state, which may be null, and no warnings are raised. Progress stays at
        // the 0 reported above, because the closing 100 call sits inside this block. This check
        // also keeps the percentage division below from ever dividing by zero.
        if (nodes.Count > 0)
        {
            // StbModel.StbMembers must already be non-null, or this access throws a
            // NullReferenceException. The list is created only when it is missing, so columns
            // already held in StbColumns are kept and the new ones are appended after them.
            if (StbModel.StbMembers.StbColumns == null)
            {
                StbModel.StbMembers.StbColumns = new List<STBclass20.StbModelClass.StbMembersClass.StbColumn>();
            }
            // Members are built in document order, so the k-th column added in this call comes
            // from nodes[k]. Its index in StbColumns is k plus the list's length before the call.
            // Progress is (i + 1) / Count * 100 in double, then cast to int, which truncates. With
            // 3 columns the calls report 33, 66 and 100, so the last element already reports 100
            // before the closing call repeats it.
            for (int i = 0; i < nodes.Count; i++)
            {
                // 進捗表示
                this.ShowProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodes.Count * 100));

                // Each field is filled from the attribute of the same name. What an absent or
                // malformed attribute becomes is decided inside GetInt, GetDouble and GetString,
                // not here. Node ids, offsets, conditions and joints come in bottom/top pairs, and
                // thickness additions come in start/end pairs for X and Y.
                STBclass20.StbModelClass.StbMembersClass.StbColumn member = new STBclass20.StbModelClass.StbMembersClass.StbColumn()
                {
                    id = this.GetInt(nodes[i], "id"),
                    guid = this.GetString(nodes[i], "guid"),
                    name = this.GetString(nodes[i], "name"),
                    id_node_bottom = this.GetInt(nodes[i], "id_node_bottom"),
                    id_node_top = this.GetInt(nodes[i], "id_node_top"),
                    rotate = this.GetDouble(nodes[i], "rotate"),
                    id_section = this.GetInt(nodes[i], "id_section"),
                    kind_structure = this.GetString(nodes[i], "kind_structure"),
                    offset_bottom_X = this.GetDouble(nodes[i], "offset_bottom_X"),
                    offset_bottom_Y = this.GetDouble(nodes[i], "offset_bottom_Y"),
                    offset_bottom_Z = this.GetDouble(nodes[i], "offset_bottom_Z"),
                    offset_top_X = this.GetDouble(nodes[i], "offset_top_X"),
                    offset_top_Y = this.GetDouble(nodes[i], "offset_top_Y"),
                    offset_top_Z = this.GetDouble(nodes[i], "offset_top_Z"),
                    thickness_add_start_X = this.GetDouble(nodes[i], "thickness_add_start_X"),
                    thickness_add_end_X = this.GetDouble(nodes[i], "thickness_add_end_X"),
                    thickness_add_start_Y = this.GetDouble(nodes[i], "thickness_add_start_Y"),
                    thickness_add_end_Y = this.GetDouble(nodes[i], "thickness_add_end_Y"),
                    condition_bottom = this.GetString(nodes[i], "condition_bottom"),
                    condition_top = this.GetString(nodes[i], "condition_top"),
                    joint_bottom = this.GetDouble(nodes[i], "joint_bottom"),
                    joint_top = this.GetDouble(nodes[i], "joint_top"),
                    kind_joint_bottom = this.GetString(nodes[i], "kind_joint_bottom"),
                    kind_joint_top = this.GetString(nodes[i], "kind_joint_top"),
                    joint_id_bottom = this.GetInt(nodes[i], "joint_id_bottom"),
                    joint_id_top = this.GetInt(nodes[i], "joint_id_top")
                };

                // Each column is added as soon as it is built. If a Get call throws on a later
                // element, the columns already appended stay in the list and the attribute check
                // below never runs.
                StbModel.StbMembers.StbColumns.Add(member);
            }

            // The attribute check is a separate second pass. It runs only after every column has
            // been appended and every per-element progress step reported. Warnings come out in
            // element order, and in attribute order within each element.
            for (int i = 0; i < nodes.Count; i++)
            {
                // Each attribute of each element is checked on its own. An unknown name that
                // appears on five columns leads to five AddWarning calls, one per column.
                for (int j = 0; j < nodes[i].Attributes.Count; j++)
                {
                    // isUnknown starts true and any matching comparison below clears it. The
                    // checks do not stop at the first match, but since they only ever set false,
                    // the result is the same as if they did.
                    bool isUnknown = true;
                    // string.Compare with ignoreCase true returns 0 when the names differ only in
                    // letter case, so ID or Id counts as known here. Whether GetInt above finds
                    // such a spelling is up to GetInt.
                    if (string.Compare(nodes[i].Attributes[j].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_bottom_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_bottom_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_bottom_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_top_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_top_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_top_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_end_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_bottom", true) == 0) { isUnknown = false; }
                    // This known list has the same 26 names as the initializer above. An attribute
                    // added to the StbColumn read must also be added here, or every file that uses
                    // it will get a warning for it.
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_top", true) == 0) { isUnknown = false; }
                    // The warning carries the member label from elmName plus the attribute name as
                    // written in the file.
                    if (isUnknown) this.AddWarning(elmName + "に認識できない属性があります。[" + nodes[i].Attributes[j].Name + "]");
                }

            }
            // 進捗表示 
            this.ShowProgress(elmName + " 読み込み", 100);
        }
    }

    //XMLフォーマットから読み込み　間柱
    private void ReadPosts(XmlDocument doc)
    {
        // This replaces the column label in elmName, so any later warning names posts.
        elmName = "間柱(StbPosts)";
        // 進捗表示
        this.ShowProgress(elmName + " 読み込み", 0);

        // Posts are looked up under the element name StbPost. They use exactly the same 26
        // attributes as columns, with bottom and top ends.
        XmlNodeList nodes = this.GetNodes(doc, "StbPost");
        // With no StbPost elements nothing below runs. StbPosts keeps its old state, no warnings
        // are issued, and the last progress value shown for posts is 0.
        if (nodes.Count > 0)
        {
            // StbPosts is a list separate from StbColumns, so posts never mix with columns even
            // though the two classes carry the same fields. An existing list is appended to, not
            // replaced.
            if (StbModel.StbMembers.StbPosts == null)
            {
                StbModel.StbMembers.StbPosts = new List<STBclass20.StbModelClass.StbMembersClass.StbPost>();
            }
            // The percentage truncates toward zero. With 7 posts, i = 0 gives 1/7*100 = 14.28,
            // shown as 14. i = 5 gives 85.7, shown as 85, and i = 6 gives exactly 100.
            for (int i = 0; i < nodes.Count; i++)
            {
                // 進捗表示
                this.ShowProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodes.Count * 100));

                // The StbPost initializer matches StbColumn's field for field. The two are kept in
                // step by hand, and nothing shared between them enforces it.
                STBclass20.StbModelClass.StbMembersClass.StbPost member = new STBclass20.StbModelClass.StbMembersClass.StbPost()
                {
                    id = this.GetInt(nodes[i], "id"),
                    guid = this.GetString(nodes[i], "guid"),
                    name = this.GetString(nodes[i], "name"),
                    id_node_bottom = this.GetInt(nodes[i], "id_node_bottom"),
                    id_node_top = this.GetInt(nodes[i], "id_node_top"),
                    rotate = this.GetDouble(nodes[i], "rotate"),
                    id_section = this.GetInt(nodes[i], "id_section"),
                    kind_structure = this.GetString(nodes[i], "kind_structure"),
                    offset_bottom_X = this.GetDouble(nodes[i], "offset_bottom_X"),
                    offset_bottom_Y = this.GetDouble(nodes[i], "offset_bottom_Y"),
                    offset_bottom_Z = this.GetDouble(nodes[i], "offset_bottom_Z"),
                    offset_top_X = this.GetDouble(nodes[i], "offset_top_X"),
                    offset_top_Y = this.GetDouble(nodes[i], "offset_top_Y"),
                    offset_top_Z = this.GetDouble(nodes[i], "offset_top_Z"),
                    thickness_add_start_X = this.GetDouble(nodes[i], "thickness_add_start_X"),
                    thickness_add_end_X = this.GetDouble(nodes[i], "thickness_add_end_X"),
                    thickness_add_start_Y = this.GetDouble(nodes[i], "thickness_add_start_Y"),
                    thickness_add_end_Y = this.GetDouble(nodes[i], "thickness_add_end_Y"),
                    condition_bottom = this.GetString(nodes[i], "condition_bottom"),
                    condition_top = this.GetString(nodes[i], "condition_top"),
                    joint_bottom = this.GetDouble(nodes[i], "joint_bottom"),
                    joint_top = this.GetDouble(nodes[i], "joint_top"),
                    kind_joint_bottom = this.GetString(nodes[i], "kind_joint_bottom"),
                    kind_joint_top = this.GetString(nodes[i], "kind_joint_top"),
                    joint_id_bottom = this.GetInt(nodes[i], "joint_id_bottom"),
                    joint_id_top = this.GetInt(nodes[i], "joint_id_top")
                };

                // Posts are appended in document order, one per StbPost element. An exception in a
                // Get call leaves the earlier posts in the list.
                StbModel.StbMembers.StbPosts.Add(member);
            }

            // The check runs only after all posts are stored, so a warning never stops an element
            // from being read. Unknown attributes are reported, but the post is still kept.
            for (int i = 0; i < nodes.Count; i++)
            {
                for (int j = 0; j < nodes[i].Attributes.Count; j++)
                {
                    // The flag is reset for every attribute, so one unknown name cannot make the
                    // next attribute on the same element count as unknown too.
                    bool isUnknown = true;
                    // Names match regardless of case, for example GUID matches guid. A name that
                    // appears in no comparison below triggers the warning.
                    if (string.Compare(nodes[i].Attributes[j].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_bottom_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_bottom_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_bottom_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_top_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_top_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_top_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_end_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_top", true) == 0) { isUnknown = false; }
                    // elmName now holds the post label set at the top of this method. A warning
                    // here therefore names posts, even though the message text is the same as the
                    // column one.
                    if (isUnknown) this.AddWarning(elmName + "に認識できない属性があります。[" + nodes[i].Attributes[j].Name + "]");
                }
            }

            // 進捗表示
            this.ShowProgress(elmName + " 読み込み", 100);
        }
    }

    //XMLフォーマットから読み込み　大梁
    private void ReadGirders(XmlDocument doc)
    {
        // Girders set their own label before the 0% report. Warnings from this method are tagged
        // as girders rather than with the label the previous Read method left in elmName.
        elmName = "大梁(StbGirders)";
        // 進捗表示
        this.ShowProgress(elmName + " 読み込み", 0);

        // StbGirder elements are read here. Their ends are named start and end instead of bottom
        // and top, so girders use a separate set of attribute names from columns and posts.
        XmlNodeList nodes = this.GetNodes(doc, "StbGirder");
        // An empty result leaves StbGirders untouched and skips both passes and the closing 100%
        // report, as in the other Read methods.
        if (nodes.Count > 0)
        {
            // The girder list is created lazily, only when at least one StbGirder exists. With no
            // girders in the file, StbGirders can stay null afterwards.
            if (StbModel.StbMembers.StbGirders == null)
            {
                StbModel.StbMembers.StbGirders = new List<STBclass20.StbModelClass.StbMembersClass.StbGirder>();
            }
            // The progress example works the same way here. With 4 girders the values reported are
            // 25, 50, 75 and 100.
            for (int i = 0; i < nodes.Count; i++)
            {
                // 進捗表示
                this.ShowProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodes.Count * 100));

                // isFoundation is the only value read with GetBool, and it passes false as a third
                // argument that the other readers do not take. The section_io, haunch and
                // type_haunch fields appear only for girders and beams. The thickness additions
                // here are named top, bottom, right and left, not X and Y.
                STBclass20.StbModelClass.StbMembersClass.StbGirder member = new STBclass20.StbModelClass.StbMembersClass.StbGirder()
                {
                    id = this.GetInt(nodes[i], "id"),
                    guid = this.GetString(nodes[i], "guid"),
                    name = this.GetString(nodes[i], "name"),
                    id_node_start = this.GetInt(nodes[i], "id_node_start"),
                    id_node_end = this.GetInt(nodes[i], "id_node_end"),
                    rotate = this.GetDouble(nodes[i], "rotate"),
                    id_section = this.GetInt(nodes[i], "id_section"),
                    section_io_start = this.GetString(nodes[i], "section_io_start"),
                    section_io_end = this.GetString(nodes[i], "section_io_end"),
                    kind_structure = this.GetString(nodes[i], "kind_structure"),
                    isFoundation = this.GetBool(nodes[i], "isFoundation", false),
                    offset_start_X = this.GetDouble(nodes[i], "offset_start_X"),
                    offset_start_Y = this.GetDouble(nodes[i], "offset_start_Y"),
                    offset_start_Z = this.GetDouble(nodes[i], "offset_start_Z"),
                    offset_end_X = this.GetDouble(nodes[i], "offset_end_X"),
                    offset_end_Y = this.GetDouble(nodes[i], "offset_end_Y"),
                    offset_end_Z = this.GetDouble(nodes[i], "offset_end_Z"),
                    thickness_add_top = this.GetDouble(nodes[i], "thickness_add_top"),
                    thickness_add_bottom = this.GetDouble(nodes[i], "thickness_add_bottom"),
                    thickness_add_right = this.GetDouble(nodes[i], "thickness_add_right"),
                    thickness_add_left = this.GetDouble(nodes[i], "thickness_add_left"),
                    condition_start = this.GetString(nodes[i], "condition_start"),
                    condition_end = this.GetString(nodes[i], "condition_end"),
                    haunch_start = this.GetDouble(nodes[i], "haunch_start"),
                    haunch_end = this.GetDouble(nodes[i], "haunch_end"),
                    joint_start = this.GetDouble(nodes[i], "joint_start"),
                    joint_end = this.GetDouble(nodes[i], "joint_end"),
                    kind_haunch_start = this.GetString(nodes[i], "kind_haunch_start"),
                    kind_haunch_end = this.GetString(nodes[i], "kind_haunch_end"),
                    type_haunch_H = this.GetString(nodes[i], "type_haunch_H"),
                    type_haunch_V = this.GetString(nodes[i], "type_haunch_V"),
                    kind_joint_start = this.GetString(nodes[i], "kind_joint_start"),
                    kind_joint_end = this.GetString(nodes[i], "kind_joint_end"),
                    joint_id_start = this.GetInt(nodes[i], "joint_id_start"),
                    joint_id_end = this.GetInt(nodes[i], "joint_id_end")

                };
                // One StbGirder is added per element, in document order, after all 35 of its
                // fields are set.
                StbModel.StbMembers.StbGirders.Add(member);
            }

            // The second pass walks the same node list again. Every girder is already in
            // StbGirders before any warning is raised.
            for (int i = 0; i < nodes.Count; i++)
            {
                for (int j = 0; j < nodes[i].Attributes.Count; j++)
                {
                    bool isUnknown = true;
                    if (string.Compare(nodes[i].Attributes[j].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "section_io_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "section_io_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    // isFoundation is compared ignoring case like every other name. An attribute
                    // spelled isfoundation raises no warning here.
                    if (string.Compare(nodes[i].Attributes[j].Name, "isFoundation", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_right", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_left", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "haunch_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "haunch_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_haunch_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_haunch_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "type_haunch_H", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "type_haunch_V", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_start", true) == 0) { isUnknown = false; }
                    // The 35 names checked here are the same 35 attributes the initializer reads,
                    // and they must change together.
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_end", true) == 0) { isUnknown = false; }
                    // Each unknown attribute produces its own AddWarning call, with the girder
                    // label followed by the name in square brackets exactly as it appears in the
                    // file.
                    if (isUnknown) this.AddWarning(elmName + "に認識できない属性があります。[" + nodes[i].Attributes[j].Name + "]");
                }
            }
            // 進捗表示
            this.ShowProgress(elmName + " 読み込み", 100);
        }
    }

    //XMLフォーマットから読み込み　小梁
    private void ReadBeams(XmlDocument doc)
    {
        // The beam label replaces the girder label in elmName, so warnings and progress text from
        // this method name beams.
        elmName = "小梁(StbBeams)";
        // 進捗表示
        this.ShowProgress(elmName + " 読み込み", 0);

        // Beams are looked up under StbBeam. Their initializer reads the same 35 attributes as
        // girders, with start and end naming.
        XmlNodeList nodes = this.GetNodes(doc, "StbBeam");
        // With no StbBeam elements the method ends after the 0% report. StbBeams and the warnings
        // are left unchanged.
        if (nodes.Count > 0)
        {
            // StbBeams is filled separately from StbGirders, so callers that want every horizontal
            // member in the model must read both lists.
            if (StbModel.StbMembers.StbBeams == null)
            {
                StbModel.StbMembers.StbBeams = new List<STBclass20.StbModelClass.StbMembersClass.StbBeam>();
            }
            // Progress runs from 1/Count up to exactly 100 on the last beam. With 8 beams the
            // reports are 12, 25, 37, 50, 62, 75, 87 and 100.
            for (int i = 0; i < nodes.Count; i++)
            {
                // 進捗表示
                this.ShowProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodes.Count * 100));

                // The StbBeam initializer matches StbGirder's field for field, including
                // isFoundation read with GetBool and false. It is a separate copy, so edits to one
                // do not reach the other.
                STBclass20.StbModelClass.StbMembersClass.StbBeam member = new STBclass20.StbModelClass.StbMembersClass.StbBeam()
                {
                    id = this.GetInt(nodes[i], "id"),
                    guid = this.GetString(nodes[i], "guid"),
                    name = this.GetString(nodes[i], "name"),
                    id_node_start = this.GetInt(nodes[i], "id_node_start"),
                    id_node_end = this.GetInt(nodes[i], "id_node_end"),
                    rotate = this.GetDouble(nodes[i], "rotate"),
                    id_section = this.GetInt(nodes[i], "id_section"),
                    section_io_start = this.GetString(nodes[i], "section_io_start"),
                    section_io_end = this.GetString(nodes[i], "section_io_end"),
                    kind_structure = this.GetString(nodes[i], "kind_structure"),
                    isFoundation = this.GetBool(nodes[i], "isFoundation", false),
                    offset_start_X = this.GetDouble(nodes[i], "offset_start_X"),
                    offset_start_Y = this.GetDouble(nodes[i], "offset_start_Y"),
                    offset_start_Z = this.GetDouble(nodes[i], "offset_start_Z"),
                    offset_end_X = this.GetDouble(nodes[i], "offset_end_X"),
                    offset_end_Y = this.GetDouble(nodes[i], "offset_end_Y"),
                    offset_end_Z = this.GetDouble(nodes[i], "offset_end_Z"),
                    thickness_add_top = this.GetDouble(nodes[i], "thickness_add_top"),
                    thickness_add_bottom = this.GetDouble(nodes[i], "thickness_add_bottom"),
                    thickness_add_right = this.GetDouble(nodes[i], "thickness_add_right"),
                    thickness_add_left = this.GetDouble(nodes[i], "thickness_add_left"),
                    condition_start = this.GetString(nodes[i], "condition_start"),
                    condition_end = this.GetString(nodes[i], "condition_end"),
                    haunch_start = this.GetDouble(nodes[i], "haunch_start"),
                    haunch_end = this.GetDouble(nodes[i], "haunch_end"),
                    joint_start = this.GetDouble(nodes[i], "joint_start"),
                    joint_end = this.GetDouble(nodes[i], "joint_end"),
                    kind_haunch_start = this.GetString(nodes[i], "kind_haunch_start"),
                    kind_haunch_end = this.GetString(nodes[i], "kind_haunch_end"),
                    type_haunch_H = this.GetString(nodes[i], "type_haunch_H"),
                    type_haunch_V = this.GetString(nodes[i], "type_haunch_V"),
                    kind_joint_start = this.GetString(nodes[i], "kind_joint_start"),
                    kind_joint_end = this.GetString(nodes[i], "kind_joint_end"),
                    joint_id_start = this.GetInt(nodes[i], "joint_id_start"),
                    joint_id_end = this.GetInt(nodes[i], "joint_id_end")

                };
                // Beams are appended in document order. A throwing Get call leaves the beams
                // already added in place.
                StbModel.StbMembers.StbBeams.Add(member);
            }

            // The check runs after every beam is stored, so an unrecognised attribute never
            // prevents its beam from being read.
            for (int i = 0; i < nodes.Count; i++)
            {
                for (int j = 0; j < nodes[i].Attributes.Count; j++)
                {
                    // The flag starts true for each attribute and is cleared by any
                    // case-insensitive match in the comparisons that follow.
                    bool isUnknown = true;
                    if (string.Compare(nodes[i].Attributes[j].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "section_io_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "section_io_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "isFoundation", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "level", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_bottom", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_right", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "thickness_add_left", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "haunch_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "haunch_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_haunch_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_haunch_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "type_haunch_H", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "type_haunch_V", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_end", true) == 0) { isUnknown = false; }
                    // The warning names beams through elmName and quotes the attribute name as
                    // written in the file.
                    if (isUnknown) this.AddWarning(elmName + "に認識できない属性があります。[" + nodes[i].Attributes[j].Name + "]");
                }
            }
            // 進捗表示
            this.ShowProgress(elmName + " 読み込み", 100);
        }
    }

    //XMLフォーマットから読み込み　ブレース
    private void ReadBraces(XmlDocument doc)
    {
        // The brace label is set before any progress call, so the 0% report and all brace warnings
        // name braces.
        elmName = "ブレース(StbBraces)";
        // 進捗表示
        this.ShowProgress(elmName + " 読み込み", 0);

        // StbBrace elements are read here, using the same start/end naming as girders and beams.
        XmlNodeList nodes = this.GetNodes(doc, "StbBrace");
        // When no braces exist nothing below runs. StbBraces keeps its old state, which may be
        // null.
        if (nodes.Count > 0)
        {
            // The brace list is created only when missing, so braces already held in StbBraces are
            // kept and new ones are appended.
            if (StbModel.StbMembers.StbBraces == null)
            {
                StbModel.StbMembers.StbBraces = new List<STBclass20.StbModelClass.StbMembersClass.StbBrace>();
            }
            // The brace progress follows the same truncated percentage. With 6 braces it reports
            // 16, 33, 50, 66, 83 and 100.
            for (int i = 0; i < nodes.Count; i++)
            {
                // 進捗表示
                this.ShowProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodes.Count * 100));

                // Braces read 23 attributes. The only one not found on girders or beams is
                // feature_brace. They have no thickness additions, haunches, section_io values or
                // isFoundation, so none of these fields are set here.
                STBclass20.StbModelClass.StbMembersClass.StbBrace member = new STBclass20.StbModelClass.StbMembersClass.StbBrace()
                {
                    id = this.GetInt(nodes[i], "id"),
                    guid = this.GetString(nodes[i], "guid"),
                    name = this.GetString(nodes[i], "name"),
                    id_node_start = this.GetInt(nodes[i], "id_node_start"),
                    id_node_end = this.GetInt(nodes[i], "id_node_end"),
                    rotate = this.GetDouble(nodes[i], "rotate"),
                    id_section = this.GetInt(nodes[i], "id_section"),
                    kind_structure = this.GetString(nodes[i], "kind_structure"),
                    offset_start_X = this.GetDouble(nodes[i], "offset_start_X"),
                    offset_start_Y = this.GetDouble(nodes[i], "offset_start_Y"),
                    offset_start_Z = this.GetDouble(nodes[i], "offset_start_Z"),
                    offset_end_X = this.GetDouble(nodes[i], "offset_end_X"),
                    offset_end_Y = this.GetDouble(nodes[i], "offset_end_Y"),
                    offset_end_Z = this.GetDouble(nodes[i], "offset_end_Z"),
                    condition_start = this.GetString(nodes[i], "condition_start"),
                    condition_end = this.GetString(nodes[i], "condition_end"),
                    feature_brace = this.GetString(nodes[i], "feature_brace"),
                    joint_start = this.GetDouble(nodes[i], "joint_start"),
                    joint_end = this.GetDouble(nodes[i], "joint_end"),
                    kind_joint_start = this.GetString(nodes[i], "kind_joint_start"),
                    kind_joint_end = this.GetString(nodes[i], "kind_joint_end"),
                    joint_id_start = this.GetInt(nodes[i], "joint_id_start"),
                    joint_id_end = this.GetInt(nodes[i], "joint_id_end")

                };
                // Each brace is appended as soon as its 23 fields are read, in document order.
                StbModel.StbMembers.StbBraces.Add(member);
            }

            // The check runs after all braces are stored and uses the brace-only list below. An
            // attribute valid for girders, such as isFoundation, is reported as unknown on a
            // brace.
            for (int i = 0; i < nodes.Count; i++)
            {
                for (int j = 0; j < nodes[i].Attributes.Count; j++)
                {
                    // isUnknown is cleared by any case-insensitive match among the 23 brace names.
                    bool isUnknown = true;
                    if (string.Compare(nodes[i].Attributes[j].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_node_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_start_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "offset_end_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "condition_end", true) == 0) { isUnknown = false; }
                    // feature_brace is accepted here and read into the brace above. No other
                    // member kind in this code accepts it, so it raises a warning on any of them.
                    if (string.Compare(nodes[i].Attributes[j].Name, "feature_brace", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "kind_joint_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(nodes[i].Attributes[j].Name, "joint_id_end", true) == 0) { isUnknown = false; }
                    // The warning for braces names them through elmName. After this method
                    // returns, elmName still holds the brace label until another Read method sets
                    // its own.
                    if (isUnknown) this.AddWarning(elmName + "に認識できない属性があります。[" + nodes[i].Attributes[j].Name + "]");
                }
            }
            // 進捗表示
            this.ShowProgress(elmName + " 読み込み", 100);
        }
    }
}
