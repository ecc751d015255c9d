/*
 * Turns the in-memory model's column, post, girder and beam lists into XML elements under a
 * caller-supplied parent, one container element per list and one child element per member. All
 * four methods follow the same path: set the shared elmName label, report 0% through ProgressSet,
 * skip everything if the list is null or empty, build a detached container, fill it with one child
 * per member in list order, then attach it to the parent and report 100%. Identity, node, section
 * and structure attributes are written unconditionally, while the others are written only when
 * they hold a non-zero number or a non-empty string. The order in which the caller invokes these
 * methods sets the sibling order of the containers under the parent.
 */
using System;
using System.Linq;
using System.Xml;

public partial class STBclass20
{
    //--------------------------------stb

    /// <summary>
    /// STB標準部材モデルの柱を出力STBファイルに書き込む
    /// </summary>
    /// <param name="doc">出力XMLドキュメント</param>
    /// <param name="ele_root">親要素</param>
    private void writeStbColumns(XmlDocument doc, XmlElement ele_root)
    {
        //1. 対象部材の指定
        elmName = "柱(StbColumns)";

        //2. 対象部材の書き出し
        //2.1. 対象部材の準備
        this.ProgressSet(elmName + " 書き込み", 0);

        // A null or empty list writes nothing at all, not even an empty StbColumns element;
        // progress then stays at the 0 reported above, because the closing 100 call sits inside
        // this block.
        if (StbModel.StbMembers.StbColumns != null && StbModel.StbMembers.StbColumns.Count > 0)
        {
            // The container is built detached from the tree and attached to ele_root only after
            // every child has been added.
            XmlElement ele4 = doc.CreateElement("StbColumns");
            for (int i = 0; i < StbModel.StbMembers.StbColumns.Count; i++)
            {
                // Progress is the share of members handled so far, truncated to an int; with 3
                // columns the loop reports (int)33.33 = 33, then (int)66.67 = 66, then 100.
                this.ProgressSet(elmName + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbMembers.StbColumns.Count) * 100.0));

                // One StbColumn is created per list entry, in list order; the node and section ids
                // are copied as they are, with no lookup to confirm the referenced entries exist.
                XmlElement ele41 = doc.CreateElement("StbColumn");
                ele41.SetAttribute("id", StbModel.StbMembers.StbColumns[i].id.ToString());
                // The guid attribute is left out entirely when the stored guid is the empty
                // string.
                if (StbModel.StbMembers.StbColumns[i].guid != "") { ele41.SetAttribute("guid", StbModel.StbMembers.StbColumns[i].guid); }
                ele41.SetAttribute("name", StbModel.StbMembers.StbColumns[i].name);
                // Columns are written with bottom/top node ids, whereas girders and beams use
                // start/end node ids.
                ele41.SetAttribute("id_node_bottom", StbModel.StbMembers.StbColumns[i].id_node_bottom.ToString());
                ele41.SetAttribute("id_node_top", StbModel.StbMembers.StbColumns[i].id_node_top.ToString());
                // A rotation of exactly 0 leaves the rotate attribute absent rather than writing
                // "0".
                if (StbModel.StbMembers.StbColumns[i].rotate != 0) { ele41.SetAttribute("rotate", StbModel.StbMembers.StbColumns[i].rotate.ToString()); }
                ele41.SetAttribute("id_section", StbModel.StbMembers.StbColumns[i].id_section.ToString());
                ele41.SetAttribute("kind_structure", StbModel.StbMembers.StbColumns[i].kind_structure);
                // The six offsets are all-or-nothing: if any one is non-zero, all six are written,
                // zeros included; for example, only offset_top_Z = 50 gives six offset attributes,
                // five of them "0".
                if (StbModel.StbMembers.StbColumns[i].offset_bottom_X != 0 || StbModel.StbMembers.StbColumns[i].offset_bottom_Y != 0 || StbModel.StbMembers.StbColumns[i].offset_bottom_Z != 0
                    || StbModel.StbMembers.StbColumns[i].offset_top_X != 0 || StbModel.StbMembers.StbColumns[i].offset_top_Y != 0 || StbModel.StbMembers.StbColumns[i].offset_top_Z != 0)
                {
                    ele41.SetAttribute("offset_bottom_X", StbModel.StbMembers.StbColumns[i].offset_bottom_X.ToString());
                    ele41.SetAttribute("offset_bottom_Y", StbModel.StbMembers.StbColumns[i].offset_bottom_Y.ToString());
                    ele41.SetAttribute("offset_bottom_Z", StbModel.StbMembers.StbColumns[i].offset_bottom_Z.ToString());
                    ele41.SetAttribute("offset_top_X", StbModel.StbMembers.StbColumns[i].offset_top_X.ToString());
                    ele41.SetAttribute("offset_top_Y", StbModel.StbMembers.StbColumns[i].offset_top_Y.ToString());
                    ele41.SetAttribute("offset_top_Z", StbModel.StbMembers.StbColumns[i].offset_top_Z.ToString());
                }
                if (StbModel.StbMembers.StbColumns[i].thickness_add_start_X != 0 || StbModel.StbMembers.StbColumns[i].thickness_add_end_X != 0
                    || StbModel.StbMembers.StbColumns[i].thickness_add_start_Y != 0 || StbModel.StbMembers.StbColumns[i].thickness_add_end_Y != 0)
                {
                    // Once the block is entered, thickness_add_start_X is written even when it is
                    // 0, while the other three are written only when non-zero; for example, only
                    // end_Y = 10 yields thickness_add_start_X="0" plus thickness_add_end_Y="10".
                    ele41.SetAttribute("thickness_add_start_X", StbModel.StbMembers.StbColumns[i].thickness_add_start_X.ToString());
                    if (StbModel.StbMembers.StbColumns[i].thickness_add_end_X != 0) { ele41.SetAttribute("thickness_add_end_X", StbModel.StbMembers.StbColumns[i].thickness_add_end_X.ToString()); }
                    if (StbModel.StbMembers.StbColumns[i].thickness_add_start_Y != 0) { ele41.SetAttribute("thickness_add_start_Y", StbModel.StbMembers.StbColumns[i].thickness_add_start_Y.ToString()); }
                    if (StbModel.StbMembers.StbColumns[i].thickness_add_end_Y != 0) { ele41.SetAttribute("thickness_add_end_Y", StbModel.StbMembers.StbColumns[i].thickness_add_end_Y.ToString()); }
                }
                // Both conditions are written as a pair whenever either is non-empty, so one of
                // them can appear as an empty attribute.
                if (StbModel.StbMembers.StbColumns[i].condition_bottom != "" || StbModel.StbMembers.StbColumns[i].condition_top != "")
                {
                    ele41.SetAttribute("condition_bottom", StbModel.StbMembers.StbColumns[i].condition_bottom);
                    ele41.SetAttribute("condition_top", StbModel.StbMembers.StbColumns[i].condition_top);
                }
                // For columns, the outer test only gates the block; each joint length is then
                // written on its own, so a zero side stays absent.
                if (StbModel.StbMembers.StbColumns[i].joint_top != 0 || StbModel.StbMembers.StbColumns[i].joint_bottom != 0)
                {
                    if (StbModel.StbMembers.StbColumns[i].joint_top != 0) { ele41.SetAttribute("joint_top", StbModel.StbMembers.StbColumns[i].joint_top.ToString()); }
                    if (StbModel.StbMembers.StbColumns[i].joint_bottom != 0) { ele41.SetAttribute("joint_bottom", StbModel.StbMembers.StbColumns[i].joint_bottom.ToString()); }
                }
                // Joint kinds follow the same per-side rule: an empty string on one side omits
                // only that side's attribute.
                if (StbModel.StbMembers.StbColumns[i].kind_joint_top != "" || StbModel.StbMembers.StbColumns[i].kind_joint_bottom != "")
                {
                    if (StbModel.StbMembers.StbColumns[i].kind_joint_top != "") { ele41.SetAttribute("kind_joint_top", StbModel.StbMembers.StbColumns[i].kind_joint_top); }
                    if (StbModel.StbMembers.StbColumns[i].kind_joint_bottom != "") { ele41.SetAttribute("kind_joint_bottom", StbModel.StbMembers.StbColumns[i].kind_joint_bottom); }
                }
                // Joint ids also go out per side, so a column joined only at the top carries
                // joint_id_top alone.
                if (StbModel.StbMembers.StbColumns[i].joint_id_top != 0 || StbModel.StbMembers.StbColumns[i].joint_id_bottom != 0)
                {
                    if (StbModel.StbMembers.StbColumns[i].joint_id_top != 0) { ele41.SetAttribute("joint_id_top", StbModel.StbMembers.StbColumns[i].joint_id_top.ToString()); }
                    if (StbModel.StbMembers.StbColumns[i].joint_id_bottom != 0) { ele41.SetAttribute("joint_id_bottom", StbModel.StbMembers.StbColumns[i].joint_id_bottom.ToString()); }
                }
                // The finished member element is added to the container here, after all its
                // attributes are set.
                ele4.AppendChild(ele41);
            }
            // Attaching the container only after the loop gives ele_root one complete StbColumns
            // element.
            ele_root.AppendChild(ele4);
            // This final call repeats the 100 already reported by the last loop iteration.
            this.ProgressSet(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// STB標準部材モデルの間柱を出力STBファイルに書き込む
    /// </summary>
    /// <param name="doc">出力XMLドキュメント</param>
    /// <param name="ele_root">親要素</param>
    private void writeStbPosts(XmlDocument doc, XmlElement ele_root)
    {
        //1. 対象部材の指定
        elmName = "間柱(StbPosts)";

        //2. 対象部材の書き出し
        //2.1. 対象部材の準備
        this.ProgressSet(elmName + " 書き込み", 0);

        // The same gate applies to posts: a null or empty list produces no StbPosts element and
        // leaves progress at 0.
        if (StbModel.StbMembers.StbPosts != null && StbModel.StbMembers.StbPosts.Count > 0)
        {
            // Built detached like the column container and attached to ele_root only after the
            // loop.
            XmlElement ele4 = doc.CreateElement("StbPosts");
            for (int i = 0; i < StbModel.StbMembers.StbPosts.Count; i++)
            {
                // Same truncated progress ratio; with 4 posts it reports 25, 50, 75, 100.
                this.ProgressSet(elmName + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbMembers.StbPosts.Count) * 100.0));

                // Each post gets the same required attributes as a column: id, name, bottom/top
                // node ids, id_section and kind_structure.
                XmlElement ele41 = doc.CreateElement("StbPost");
                ele41.SetAttribute("id", StbModel.StbMembers.StbPosts[i].id.ToString());
                // As with columns, an empty guid means no guid attribute.
                if (StbModel.StbMembers.StbPosts[i].guid != "") { ele41.SetAttribute("guid", StbModel.StbMembers.StbPosts[i].guid); }
                ele41.SetAttribute("name", StbModel.StbMembers.StbPosts[i].name);
                ele41.SetAttribute("id_node_bottom", StbModel.StbMembers.StbPosts[i].id_node_bottom.ToString());
                ele41.SetAttribute("id_node_top", StbModel.StbMembers.StbPosts[i].id_node_top.ToString());
                // A rotation of zero is omitted here too.
                if (StbModel.StbMembers.StbPosts[i].rotate != 0) { ele41.SetAttribute("rotate", StbModel.StbMembers.StbPosts[i].rotate.ToString()); }
                ele41.SetAttribute("id_section", StbModel.StbMembers.StbPosts[i].id_section.ToString());
                ele41.SetAttribute("kind_structure", StbModel.StbMembers.StbPosts[i].kind_structure);
                // The offsets are written all-or-nothing across all six values, exactly as for
                // columns.
                if (StbModel.StbMembers.StbPosts[i].offset_bottom_X != 0 || StbModel.StbMembers.StbPosts[i].offset_bottom_Y != 0 || StbModel.StbMembers.StbPosts[i].offset_bottom_Z != 0
                    || StbModel.StbMembers.StbPosts[i].offset_top_X != 0 || StbModel.StbMembers.StbPosts[i].offset_top_Y != 0 || StbModel.StbMembers.StbPosts[i].offset_top_Z != 0)
                {
                    ele41.SetAttribute("offset_bottom_X", StbModel.StbMembers.StbPosts[i].offset_bottom_X.ToString());
                    ele41.SetAttribute("offset_bottom_Y", StbModel.StbMembers.StbPosts[i].offset_bottom_Y.ToString());
                    ele41.SetAttribute("offset_bottom_Z", StbModel.StbMembers.StbPosts[i].offset_bottom_Z.ToString());
                    ele41.SetAttribute("offset_top_X", StbModel.StbMembers.StbPosts[i].offset_top_X.ToString());
                    ele41.SetAttribute("offset_top_Y", StbModel.StbMembers.StbPosts[i].offset_top_Y.ToString());
                    ele41.SetAttribute("offset_top_Z", StbModel.StbMembers.StbPosts[i].offset_top_Z.ToString());
                }
                if (StbModel.StbMembers.StbPosts[i].thickness_add_start_X != 0 || StbModel.StbMembers.StbPosts[i].thickness_add_end_X != 0
                    || StbModel.StbMembers.StbPosts[i].thickness_add_start_Y != 0 || StbModel.StbMembers.StbPosts[i].thickness_add_end_Y != 0)
                {
                    // The same thickness rule as columns applies: start_X is written whenever any
                    // of the four is non-zero, and the remaining three only when non-zero
                    // themselves.
                    ele41.SetAttribute("thickness_add_start_X", StbModel.StbMembers.StbPosts[i].thickness_add_start_X.ToString());
                    if (StbModel.StbMembers.StbPosts[i].thickness_add_end_X != 0) { ele41.SetAttribute("thickness_add_end_X", StbModel.StbMembers.StbPosts[i].thickness_add_end_X.ToString()); }
                    if (StbModel.StbMembers.StbPosts[i].thickness_add_start_Y != 0) { ele41.SetAttribute("thickness_add_start_Y", StbModel.StbMembers.StbPosts[i].thickness_add_start_Y.ToString()); }
                    if (StbModel.StbMembers.StbPosts[i].thickness_add_end_Y != 0) { ele41.SetAttribute("thickness_add_end_Y", StbModel.StbMembers.StbPosts[i].thickness_add_end_Y.ToString()); }
                }
                // The condition pair is written together, so an empty side can be written as an
                // empty attribute.
                if (StbModel.StbMembers.StbPosts[i].condition_bottom != "" || StbModel.StbMembers.StbPosts[i].condition_top != "")
                {
                    ele41.SetAttribute("condition_bottom", StbModel.StbMembers.StbPosts[i].condition_bottom);
                    ele41.SetAttribute("condition_top", StbModel.StbMembers.StbPosts[i].condition_top);
                }
                // Unlike columns, posts write both joint_top and joint_bottom whenever either is
                // non-zero, so a zero side is written as "0" instead of being omitted.
                if (StbModel.StbMembers.StbPosts[i].joint_top != 0 || StbModel.StbMembers.StbPosts[i].joint_bottom != 0)
                {
                    ele41.SetAttribute("joint_top", StbModel.StbMembers.StbPosts[i].joint_top.ToString());
                    ele41.SetAttribute("joint_bottom", StbModel.StbMembers.StbPosts[i].joint_bottom.ToString());
                }
                // Joint kinds are also written as a pair here; if only kind_joint_top is set,
                // kind_joint_bottom is written as an empty string.
                if (StbModel.StbMembers.StbPosts[i].kind_joint_top != "" || StbModel.StbMembers.StbPosts[i].kind_joint_bottom != "")
                {
                    ele41.SetAttribute("kind_joint_top", StbModel.StbMembers.StbPosts[i].kind_joint_top);
                    ele41.SetAttribute("kind_joint_bottom", StbModel.StbMembers.StbPosts[i].kind_joint_bottom);
                }
                // Joint ids are written as a pair too; for example, joint_id_top = 7 with
                // joint_id_bottom = 0 produces joint_id_top="7" and joint_id_bottom="0".
                if (StbModel.StbMembers.StbPosts[i].joint_id_top != 0 || StbModel.StbMembers.StbPosts[i].joint_id_bottom != 0)
                {
                    ele41.SetAttribute("joint_id_top", StbModel.StbMembers.StbPosts[i].joint_id_top.ToString());
                    ele41.SetAttribute("joint_id_bottom", StbModel.StbMembers.StbPosts[i].joint_id_bottom.ToString());
                }
                // The finished member element is added to the container after its attributes are
                // set.
                ele4.AppendChild(ele41);
            }
            // The container joins the parent only once it holds every post.
            ele_root.AppendChild(ele4);
            // Closes the post section at 100; the elmName set above remains in the shared field
            // until the next method overwrites it.
            this.ProgressSet(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// STB標準部材モデルの大梁を出力STBファイルに書き込む
    /// </summary>
    /// <param name="doc">出力XMLドキュメント</param>
    /// <param name="ele_root">親要素</param>
    private void writeStbGirders(XmlDocument doc, XmlElement ele_root)
    {
        //1. 対象部材の指定
        elmName = "大梁(StbGirders)";

        //2. 対象部材の書き出し
        //2.1. 対象部材の準備
        this.ProgressSet(elmName + " 書き込み", 0);

        // Girders follow the same null-or-empty gate, so the StbGirders container exists only when
        // at least one girder exists.
        if (StbModel.StbMembers.StbGirders != null && StbModel.StbMembers.StbGirders.Count > 0)
        {
            // Built detached and attached to ele_root only after every girder has been added.
            XmlElement ele4 = doc.CreateElement("StbGirders");
            for (int i = 0; i < StbModel.StbMembers.StbGirders.Count; i++)
            {
                // Same truncated progress ratio; with 3 girders the values are 33, 66, 100.
                this.ProgressSet(elmName + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbMembers.StbGirders.Count) * 100.0));

                // Girder elements use start/end node ids and add section_io, isFoundation and
                // haunch attributes that columns and posts lack.
                XmlElement ele41 = doc.CreateElement("StbGirder");
                ele41.SetAttribute("id", StbModel.StbMembers.StbGirders[i].id.ToString());
                if (StbModel.StbMembers.StbGirders[i].guid != "") { ele41.SetAttribute("guid", StbModel.StbMembers.StbGirders[i].guid); }
                ele41.SetAttribute("name", StbModel.StbMembers.StbGirders[i].name);
                // Start and end node ids are written as stored, with no check on ordering or
                // existence.
                ele41.SetAttribute("id_node_start", StbModel.StbMembers.StbGirders[i].id_node_start.ToString());
                ele41.SetAttribute("id_node_end", StbModel.StbMembers.StbGirders[i].id_node_end.ToString());
                // Zero rotation is omitted, as for the other member kinds.
                if (StbModel.StbMembers.StbGirders[i].rotate != 0) { ele41.SetAttribute("rotate", StbModel.StbMembers.StbGirders[i].rotate.ToString()); }
                ele41.SetAttribute("id_section", StbModel.StbMembers.StbGirders[i].id_section.ToString());
                // The section_io pair is written together when either side is non-empty, so one
                // side can appear as an empty attribute.
                if (StbModel.StbMembers.StbGirders[i].section_io_start != "" || StbModel.StbMembers.StbGirders[i].section_io_end != "")
                {
                    ele41.SetAttribute("section_io_start", StbModel.StbMembers.StbGirders[i].section_io_start);
                    ele41.SetAttribute("section_io_end", StbModel.StbMembers.StbGirders[i].section_io_end);
                }
                // kind_structure is written unconditionally, even when it is an empty string.
                ele41.SetAttribute("kind_structure", StbModel.StbMembers.StbGirders[i].kind_structure);
                // isFoundation is written unconditionally; for a boolean, ToString gives
                // "True"/"False", and ToLower turns these into "true"/"false".
                ele41.SetAttribute("isFoundation", StbModel.StbMembers.StbGirders[i].isFoundation.ToString().ToLower());
                // The six start/end offsets are all-or-nothing, like the column offsets: one
                // non-zero value causes all six to be written.
                if (StbModel.StbMembers.StbGirders[i].offset_start_X != 0 || StbModel.StbMembers.StbGirders[i].offset_start_Y != 0 || StbModel.StbMembers.StbGirders[i].offset_start_Z != 0
                    || StbModel.StbMembers.StbGirders[i].offset_end_X != 0 || StbModel.StbMembers.StbGirders[i].offset_end_Y != 0 || StbModel.StbMembers.StbGirders[i].offset_end_Z != 0)
                {
                    ele41.SetAttribute("offset_start_X", StbModel.StbMembers.StbGirders[i].offset_start_X.ToString());
                    ele41.SetAttribute("offset_start_Y", StbModel.StbMembers.StbGirders[i].offset_start_Y.ToString());
                    ele41.SetAttribute("offset_start_Z", StbModel.StbMembers.StbGirders[i].offset_start_Z.ToString());
                    ele41.SetAttribute("offset_end_X", StbModel.StbMembers.StbGirders[i].offset_end_X.ToString());
                    ele41.SetAttribute("offset_end_Y", StbModel.StbMembers.StbGirders[i].offset_end_Y.ToString());
                    ele41.SetAttribute("offset_end_Z", StbModel.StbMembers.StbGirders[i].offset_end_Z.ToString());

                }
                // Unlike columns, girders write all four thickness additions, zeros included, as
                // soon as any one of them is non-zero.
                if (StbModel.StbMembers.StbGirders[i].thickness_add_top != 0 || StbModel.StbMembers.StbGirders[i].thickness_add_bottom != 0
                    || StbModel.StbMembers.StbGirders[i].thickness_add_right != 0 || StbModel.StbMembers.StbGirders[i].thickness_add_left != 0)
                {
                    ele41.SetAttribute("thickness_add_top", StbModel.StbMembers.StbGirders[i].thickness_add_top.ToString());
                    ele41.SetAttribute("thickness_add_bottom", StbModel.StbMembers.StbGirders[i].thickness_add_bottom.ToString());
                    ele41.SetAttribute("thickness_add_right", StbModel.StbMembers.StbGirders[i].thickness_add_right.ToString());
                    ele41.SetAttribute("thickness_add_left", StbModel.StbMembers.StbGirders[i].thickness_add_left.ToString());
                }
                // The condition pair is written together, so an empty side becomes an empty
                // attribute.
                if (StbModel.StbMembers.StbGirders[i].condition_start != "" || StbModel.StbMembers.StbGirders[i].condition_end != "")
                {
                    ele41.SetAttribute("condition_start", StbModel.StbMembers.StbGirders[i].condition_start);
                    ele41.SetAttribute("condition_end", StbModel.StbMembers.StbGirders[i].condition_end);
                }
                // Haunch lengths are written per side; for example, haunch_start = 600 with
                // haunch_end = 0 yields only haunch_start="600".
                if (StbModel.StbMembers.StbGirders[i].haunch_start != 0 || StbModel.StbMembers.StbGirders[i].haunch_end != 0)
                {
                    if (StbModel.StbMembers.StbGirders[i].haunch_start != 0) { ele41.SetAttribute("haunch_start", StbModel.StbMembers.StbGirders[i].haunch_start.ToString()); }
                    if (StbModel.StbMembers.StbGirders[i].haunch_end != 0) { ele41.SetAttribute("haunch_end", StbModel.StbMembers.StbGirders[i].haunch_end.ToString()); }
                }
                // Joint lengths are also per side, so a zero side is left absent.
                if (StbModel.StbMembers.StbGirders[i].joint_start != 0 || StbModel.StbMembers.StbGirders[i].joint_end != 0)
                {
                    if (StbModel.StbMembers.StbGirders[i].joint_start != 0) { ele41.SetAttribute("joint_start", StbModel.StbMembers.StbGirders[i].joint_start.ToString()); }
                    if (StbModel.StbMembers.StbGirders[i].joint_end != 0) { ele41.SetAttribute("joint_end", StbModel.StbMembers.StbGirders[i].joint_end.ToString()); }
                }
                // Haunch kinds are written per side, and an empty string omits only that side.
                if (StbModel.StbMembers.StbGirders[i].kind_haunch_start != "" || StbModel.StbMembers.StbGirders[i].kind_haunch_end != "")
                {
                    if (StbModel.StbMembers.StbGirders[i].kind_haunch_start != "") { ele41.SetAttribute("kind_haunch_start", StbModel.StbMembers.StbGirders[i].kind_haunch_start); }
                    if (StbModel.StbMembers.StbGirders[i].kind_haunch_end != "") { ele41.SetAttribute("kind_haunch_end", StbModel.StbMembers.StbGirders[i].kind_haunch_end); }
                }
                // The horizontal and vertical haunch types are written independently, each only
                // when non-empty.
                if (StbModel.StbMembers.StbGirders[i].type_haunch_H != "" || StbModel.StbMembers.StbGirders[i].type_haunch_V != "")
                {
                    if (StbModel.StbMembers.StbGirders[i].type_haunch_H != "") { ele41.SetAttribute("type_haunch_H", StbModel.StbMembers.StbGirders[i].type_haunch_H); }
                    if (StbModel.StbMembers.StbGirders[i].type_haunch_V != "") { ele41.SetAttribute("type_haunch_V", StbModel.StbMembers.StbGirders[i].type_haunch_V); }
                }
                // Joint kinds are written per side, so an empty side is left absent.
                if (StbModel.StbMembers.StbGirders[i].kind_joint_start != "" || StbModel.StbMembers.StbGirders[i].kind_joint_end != "")
                {
                    if (StbModel.StbMembers.StbGirders[i].kind_joint_start != "") { ele41.SetAttribute("kind_joint_start", StbModel.StbMembers.StbGirders[i].kind_joint_start); }
                    if (StbModel.StbMembers.StbGirders[i].kind_joint_end != "") { ele41.SetAttribute("kind_joint_end", StbModel.StbMembers.StbGirders[i].kind_joint_end); }
                }
                // Joint ids are written per side, so a zero id is left absent.
                if (StbModel.StbMembers.StbGirders[i].joint_id_start != 0 || StbModel.StbMembers.StbGirders[i].joint_id_end != 0)
                {
                    if (StbModel.StbMembers.StbGirders[i].joint_id_start != 0) { ele41.SetAttribute("joint_id_start", StbModel.StbMembers.StbGirders[i].joint_id_start.ToString()); }
                    if (StbModel.StbMembers.StbGirders[i].joint_id_end != 0) { ele41.SetAttribute("joint_id_end", StbModel.StbMembers.StbGirders[i].joint_id_end.ToString()); }
                }
                // Adds the finished girder element to the container.
                ele4.AppendChild(ele41);
            }
            // The container is attached after the loop, so ele_root receives one complete
            // StbGirders element.
            ele_root.AppendChild(ele4);
            // Closes the girder section at 100, repeating the last loop report.
            this.ProgressSet(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// STB標準部材モデルの小梁を出力STBファイルに書き込む
    /// </summary>
    /// <param name="doc">出力XMLドキュメント</param>
    /// <param name="ele_root">親要素</param>
    private void writeStbBeams(XmlDocument doc, XmlElement ele_root)
    {
        //1. 対象部材の指定
        elmName = "小梁(StbBeams)";

        //2. 対象部材の書き出し
        //2.1. 対象部材の準備
        this.ProgressSet(elmName + " 書き込み", 0);

        // Beams use the same gate: a null or empty list writes no StbBeams element.
        if (StbModel.StbMembers.StbBeams != null && StbModel.StbMembers.StbBeams.Count > 0)
        {
            // Built detached and attached to ele_root only after every beam has been added.
            XmlElement ele4 = doc.CreateElement("StbBeams");
            for (int i = 0; i < StbModel.StbMembers.StbBeams.Count; i++)
            {
                // Same truncated ratio; with 8 beams the first report is (int)12.5 = 12.
                this.ProgressSet(elmName + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbMembers.StbBeams.Count) * 100.0));

                // Beam elements carry the same attribute set and the same write rules as girders,
                // differing only in element names.
                XmlElement ele41 = doc.CreateElement("StbBeam");
                ele41.SetAttribute("id", StbModel.StbMembers.StbBeams[i].id.ToString());
                // An empty guid omits the attribute.
                if (StbModel.StbMembers.StbBeams[i].guid != "") { ele41.SetAttribute("guid", StbModel.StbMembers.StbBeams[i].guid); }
                ele41.SetAttribute("name", StbModel.StbMembers.StbBeams[i].name);
                ele41.SetAttribute("id_node_start", StbModel.StbMembers.StbBeams[i].id_node_start.ToString());
                ele41.SetAttribute("id_node_end", StbModel.StbMembers.StbBeams[i].id_node_end.ToString());
                // A rotation of zero is not written.
                if (StbModel.StbMembers.StbBeams[i].rotate != 0) { ele41.SetAttribute("rotate", StbModel.StbMembers.StbBeams[i].rotate.ToString()); }
                ele41.SetAttribute("id_section", StbModel.StbMembers.StbBeams[i].id_section.ToString());
                // section_io is written as a pair, so an empty side can appear as an empty
                // attribute.
                if (StbModel.StbMembers.StbBeams[i].section_io_start != "" || StbModel.StbMembers.StbBeams[i].section_io_end != "")
                {
                    ele41.SetAttribute("section_io_start", StbModel.StbMembers.StbBeams[i].section_io_start);
                    ele41.SetAttribute("section_io_end", StbModel.StbMembers.StbBeams[i].section_io_end);
                }
                ele41.SetAttribute("kind_structure", StbModel.StbMembers.StbBeams[i].kind_structure);
                // isFoundation is written for every beam, lowercased as for girders.
                ele41.SetAttribute("isFoundation", StbModel.StbMembers.StbBeams[i].isFoundation.ToString().ToLower());
                // Offsets are all-or-nothing across the six start/end values.
                if (StbModel.StbMembers.StbBeams[i].offset_start_X != 0 || StbModel.StbMembers.StbBeams[i].offset_start_Y != 0 || StbModel.StbMembers.StbBeams[i].offset_start_Z != 0
                    || StbModel.StbMembers.StbBeams[i].offset_end_X != 0 || StbModel.StbMembers.StbBeams[i].offset_end_Y != 0 || StbModel.StbMembers.StbBeams[i].offset_end_Z != 0)
                {
                    ele41.SetAttribute("offset_start_X", StbModel.StbMembers.StbBeams[i].offset_start_X.ToString());
                    ele41.SetAttribute("offset_start_Y", StbModel.StbMembers.StbBeams[i].offset_start_Y.ToString());
                    ele41.SetAttribute("offset_start_Z", StbModel.StbMembers.StbBeams[i].offset_start_Z.ToString());
                    ele41.SetAttribute("offset_end_X", StbModel.StbMembers.StbBeams[i].offset_end_X.ToString());
                    ele41.SetAttribute("offset_end_Y", StbModel.StbMembers.StbBeams[i].offset_end_Y.ToString());
                    ele41.SetAttribute("offset_end_Z", StbModel.StbMembers.StbBeams[i].offset_end_Z.ToString());

                }
                // All four thickness additions are written, zeros included, once any one of them
                // is non-zero.
                if (StbModel.StbMembers.StbBeams[i].thickness_add_top != 0 || StbModel.StbMembers.StbBeams[i].thickness_add_bottom != 0
                    || StbModel.StbMembers.StbBeams[i].thickness_add_right != 0 || StbModel.StbMembers.StbBeams[i].thickness_add_left != 0)
                {
                    ele41.SetAttribute("thickness_add_top", StbModel.StbMembers.StbBeams[i].thickness_add_top.ToString());
                    ele41.SetAttribute("thickness_add_bottom", StbModel.StbMembers.StbBeams[i].thickness_add_bottom.ToString());
                    ele41.SetAttribute("thickness_add_right", StbModel.StbMembers.StbBeams[i].thickness_add_right.ToString());
                    ele41.SetAttribute("thickness_add_left", StbModel.StbMembers.StbBeams[i].thickness_add_left.ToString());
                }
                // The condition pair is written together whenever either side is non-empty.
                if (StbModel.StbMembers.StbBeams[i].condition_start != "" || StbModel.StbMembers.StbBeams[i].condition_end != "")
                {
                    ele41.SetAttribute("condition_start", StbModel.StbMembers.StbBeams[i].condition_start);
                    ele41.SetAttribute("condition_end", StbModel.StbMembers.StbBeams[i].condition_end);
                }
                // Haunch lengths are written per side; zero sides stay absent.
                if (StbModel.StbMembers.StbBeams[i].haunch_start != 0 || StbModel.StbMembers.StbBeams[i].haunch_end != 0)
                {
                    if (StbModel.StbMembers.StbBeams[i].haunch_start != 0) { ele41.SetAttribute("haunch_start", StbModel.StbMembers.StbBeams[i].haunch_start.ToString()); }
                    if (StbModel.StbMembers.StbBeams[i].haunch_end != 0) { ele41.SetAttribute("haunch_end", StbModel.StbMembers.StbBeams[i].haunch_end.ToString()); }
                }
                // Joint lengths are written per side; zero sides stay absent.
                if (StbModel.StbMembers.StbBeams[i].joint_start != 0 || StbModel.StbMembers.StbBeams[i].joint_end != 0)
                {
                    if (StbModel.StbMembers.StbBeams[i].joint_start != 0) { ele41.SetAttribute("joint_start", StbModel.StbMembers.StbBeams[i].joint_start.ToString()); }
                    if (StbModel.StbMembers.StbBeams[i].joint_end != 0) { ele41.SetAttribute("joint_end", StbModel.StbMembers.StbBeams[i].joint_end.ToString()); }
                }
                // Haunch kinds are written per side; empty sides stay absent.
                if (StbModel.StbMembers.StbBeams[i].kind_haunch_start != "" || StbModel.StbMembers.StbBeams[i].kind_haunch_end != "")
                {
                    if (StbModel.StbMembers.StbBeams[i].kind_haunch_start != "") { ele41.SetAttribute("kind_haunch_start", StbModel.StbMembers.StbBeams[i].kind_haunch_start); }
                    if (StbModel.StbMembers.StbBeams[i].kind_haunch_end != "") { ele41.SetAttribute("kind_haunch_end", StbModel.StbMembers.StbBeams[i].kind_haunch_end); }
                }
                // Horizontal and vertical haunch types are written independently when non-empty.
                if (StbModel.StbMembers.StbBeams[i].type_haunch_H != "" || StbModel.StbMembers.StbBeams[i].type_haunch_V != "")
                {
                    if (StbModel.StbMembers.StbBeams[i].type_haunch_H != "") { ele41.SetAttribute("type_haunch_H", StbModel.StbMembers.StbBeams[i].type_haunch_H); }
                    if (StbModel.StbMembers.StbBeams[i].type_haunch_V != "") { ele41.SetAttribute("type_haunch_V", StbModel.StbMembers.StbBeams[i].type_haunch_V); }
                }
                // Joint kinds are written per side; empty sides stay absent.
                if (StbModel.StbMembers.StbBeams[i].kind_joint_start != "" || StbModel.StbMembers.StbBeams[i].kind_joint_end != "")
                {
                    if (StbModel.StbMembers.StbBeams[i].kind_joint_start != "") { ele41.SetAttribute("kind_joint_start", StbModel.StbMembers.StbBeams[i].kind_joint_start); }
                    if (StbModel.StbMembers.StbBeams[i].kind_joint_end != "") { ele41.SetAttribute("kind_joint_end", StbModel.StbMembers.StbBeams[i].kind_joint_end); }
                }
                // Joint ids are written per side; zero sides stay absent.
                if (StbModel.StbMembers.StbBeams[i].joint_id_start != 0 || StbModel.StbMembers.StbBeams[i].joint_id_end != 0)
                {
                    if (StbModel.StbMembers.StbBeams[i].joint_id_start != 0) { ele41.SetAttribute("joint_id_start", StbModel.StbMembers.StbBeams[i].joint_id_start.ToString()); }
                    if (StbModel.StbMembers.StbBeams[i].joint_id_end != 0) { ele41.SetAttribute("joint_id_end", StbModel.StbMembers.StbBeams[i].joint_id_end.ToString()); }
                }
                // Adds the finished beam element to the container.
                ele4.AppendChild(ele41);
            }
            // Attaching the container after the loop gives ele_root one complete StbBeams element.
            ele_root.AppendChild(ele4);
            // Closes the beam section at 100, matching the final loop report.
            this.ProgressSet(elmName + " 書き込み", 100);
        }
    }
    //---------------------------------------
}
