/*
 * Reads pile, foundation-column, parapet and opening elements from an XmlDocument into the member
 * lists of StbModel, with one method for each element kind. Every method follows the same path. It
 * sets the shared elmName field, reports 0 percent through pGauge, gets the matching nodes with
 * stbNodeList and creates the target list if it is null. It then turns each node's attributes into
 * a new member object and appends it while advancing the gauge. A second pass over the same nodes
 * sends every attribute name outside that method's recognised set to add_Unknown. Lists are
 * created only when null and are never cleared, so calling a reader twice appends the same
 * elements again.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;

public partial class STBclass20
{
    /// <summary>
    /// Piles reference one node and one section. attId reads id and the id_* attributes, attd reads
    /// the offsets, level_top and the lengths, and att reads guid, name and kind_structure.
    /// </summary>
    private void StbRead_Piles(XmlDocument doc)
    {
        // elmName is shared state: the pGauge labels and every add_Unknown message built below
        // read it, so it must be set before either is called.
        elmName = "杭基礎(StbPiles)";
        pGauge(elmName + " 読み込み", 0);
        // The Count check right after this needs stbNodeList to return a list rather than null.
        XmlNodeList ns = stbNodeList(doc, "StbPile");
        // With no matching nodes, only the 0 percent report happens. The list keeps whatever value
        // it had, possibly null, and the 100 percent report is skipped.
        if (ns.Count > 0)
        {
            // The list is created only on first use and is never cleared, so piles from an earlier
            // call stay ahead of these.
            if (StbModel.StbMembers.StbPiles == null) StbModel.StbMembers.StbPiles = new List<StbModelClass.StbMembersClass.StbPileClass>();
            for (int i = 0; i < ns.Count; i++)
            {
                // Progress is (i+1)/Count as a percentage truncated to int, so the last node
                // always reports 100; with 3 nodes the gauge steps 33, 66, 100.
                pGauge(elmName + " 読み込み", (int)((double)(i + 1) / (double)ns.Count * 100.0));
                // Each node becomes one new pile object. The objects are appended in document
                // order, so list positions match node positions in ns.
                StbModelClass.StbMembersClass.StbPileClass p = new StbModelClass.StbMembersClass.StbPileClass
                {
                    id = attId(ns[i], "id"),
                    guid = att(ns[i], "guid"),
                    name = att(ns[i], "name"),
                    id_node = attId(ns[i], "id_node"),
                    id_section = attId(ns[i], "id_section"),
                    kind_structure = att(ns[i], "kind_structure"),
                    offset_X = attd(ns[i], "offset_X"),
                    offset_Y = attd(ns[i], "offset_Y"),
                    level_top = attd(ns[i], "level_top"),
                    length_all = attd(ns[i], "length_all"),
                    length_head = attd(ns[i], "length_head"),
                    length_foot = attd(ns[i], "length_foot")
                };
                StbModel.StbMembers.StbPiles.Add(p);
            }
            // Validation runs as a separate pass after all piles are added, so an unrecognised
            // attribute is reported but never stops its element from being read.
            for (int i = 0; i < ns.Count; i++)
            {
                for (int a = 0; a < ns[i].Attributes.Count; a++)
                {
                    // An attribute starts out unknown and is cleared if its name matches any
                    // recognised name. The true argument to string.Compare makes the match ignore
                    // case, so "ID" also counts as known.
                    bool isUnknown = true;
                    if (string.Compare(ns[i].Attributes[a].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_node", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "level_top", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_all", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_head", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_foot", true) == 0) { isUnknown = false; }
                    // One message is added per unknown attribute per element, so the same stray
                    // attribute on 10 piles produces 10 messages.
                    if (isUnknown)
                    {
                        add_Unknown(elmName + "に認識できない属性があります。[" + ns[i].Attributes[a].Name + "]");
                    }
                }
            }
            // Sent after the validation pass, even though the last loop step already reported 100.
            pGauge(elmName + " 読み込み", 100);
        }
    }
    /// <summary>
    /// Foundation columns carry one node reference and two parallel attribute groups, suffixed FD
    /// and WR. Each group has its own section id, length, X/Y offsets and four thickness_add
    /// values; otherwise the flow matches the pile reader.
    /// </summary>
    void StbRead_FoundationColumns(XmlDocument doc)
    {
        elmName = "基礎柱(StbFoundationColumns)";
        pGauge(elmName + " 読み込み", 0);
        XmlNodeList ns = stbNodeList(doc, "StbFoundationColumn");
        if (ns.Count > 0)
        {
            // Created only when null, so columns from earlier calls are kept and these are
            // appended after them.
            if (StbModel.StbMembers.StbFoundationColumns == null) StbModel.StbMembers.StbFoundationColumns = new List<StbModelClass.StbMembersClass.StbFoundationColumn>();
            for (int i = 0; i < ns.Count; i++)
            {
                pGauge(elmName + " 読み込み", (int)((double)(i + 1) / (double)ns.Count * 100.0));
                // id, id_node, id_section_FD and id_section_WR go through attId; guid, name and
                // kind_structure through att; and every remaining rotation, offset, length and
                // thickness through attd.
                StbModelClass.StbMembersClass.StbFoundationColumn p = new StbModelClass.StbMembersClass.StbFoundationColumn
                {
                    id = attId(ns[i], "id"),
                    guid = att(ns[i], "guid"),
                    name = att(ns[i], "name"),
                    id_node = attId(ns[i], "id_node"),
                    rotate = attd(ns[i], "rotate"),
                    offset_Z = attd(ns[i], "offset_Z"),
                    kind_structure = att(ns[i], "kind_structure"),
                    id_section_FD = attId(ns[i], "id_section_FD"),
                    length_FD = attd(ns[i], "length_FD"),
                    offset_FD_X = attd(ns[i], "offset_FD_X"),
                    offset_FD_Y = attd(ns[i], "offset_FD_Y"),
                    thickness_add_FD_start_X = attd(ns[i], "thickness_add_FD_start_X"),
                    thickness_add_FD_end_X = attd(ns[i], "thickness_add_FD_end_X"),
                    thickness_add_FD_start_Y = attd(ns[i], "thickness_add_FD_start_Y"),
                    thickness_add_FD_end_Y = attd(ns[i], "thickness_add_FD_end_Y"),
                    id_section_WR = attId(ns[i], "id_section_WR"),
                    length_WR = attd(ns[i], "length_WR"),
                    offset_WR_X = attd(ns[i], "offset_WR_X"),
                    offset_WR_Y = attd(ns[i], "offset_WR_Y"),
                    thickness_add_WR_start_X = attd(ns[i], "thickness_add_WR_start_X"),
                    thickness_add_WR_end_X = attd(ns[i], "thickness_add_WR_end_X"),
                    thickness_add_WR_start_Y = attd(ns[i], "thickness_add_WR_start_Y"),
                    thickness_add_WR_end_Y = attd(ns[i], "thickness_add_WR_end_Y")
                };
                StbModel.StbMembers.StbFoundationColumns.Add(p);
            }
            // This recognised set must stay in step with the initializer above. An attribute
            // mapped above but missing here is read and still reported as unknown, while one
            // listed here but not mapped is dropped without a message.
            for (int i = 0; i < ns.Count; i++)
            {
                for (int a = 0; a < ns[i].Attributes.Count; a++)
                {
                    bool isUnknown = true;
                    if (string.Compare(ns[i].Attributes[a].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_node", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_Z", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    // The FD group names start here and the WR group names follow them, each group
                    // in the same order as its properties in the initializer.
                    if (string.Compare(ns[i].Attributes[a].Name, "id_section_FD", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_FD", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_FD_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_FD_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_FD_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_FD_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_FD_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_FD_end_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_section_WR", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_WR", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_WR_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset_WR_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_WR_start_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_WR_end_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_WR_start_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "thickness_add_WR_end_Y", true) == 0) { isUnknown = false; }
                    if (isUnknown)
                    {
                        add_Unknown(elmName + "に認識できない属性があります。[" + ns[i].Attributes[a].Name + "]");
                    }
                }
            }
            pGauge(elmName + " 読み込み", 100);
        }
    }
    /// <summary>
    /// Parapets reference a start node and an end node rather than a single node. They add
    /// kind_layout and direction as text, and offset and level as numbers.
    /// </summary>
    void StbRead_Parapets(XmlDocument doc)
    {
        elmName = "パラペット(StbParapets)";
        pGauge(elmName + " 読み込み", 0);
        XmlNodeList ns = stbNodeList(doc, "StbParapet");
        if (ns.Count > 0)
        {
            // Created only when null; earlier parapets stay in the list.
            if (StbModel.StbMembers.StbParapets == null) StbModel.StbMembers.StbParapets = new List<StbModelClass.StbMembersClass.StbParapet>();
            for (int i = 0; i < ns.Count; i++)
            {
                pGauge(elmName + " 読み込み", (int)((double)(i + 1) / (double)ns.Count * 100.0));
                // attId reads the id, both node references and the section; attd reads only offset
                // and level.
                StbModelClass.StbMembersClass.StbParapet m1 = new StbModelClass.StbMembersClass.StbParapet
                {
                    id = attId(ns[i], "id"),
                    guid = att(ns[i], "guid"),
                    name = att(ns[i], "name"),
                    id_node_start = attId(ns[i], "id_node_start"),
                    id_node_end = attId(ns[i], "id_node_end"),
                    id_section = attId(ns[i], "id_section"),
                    kind_structure = att(ns[i], "kind_structure"),
                    kind_layout = att(ns[i], "kind_layout"),
                    direction = att(ns[i], "direction"),
                    offset = attd(ns[i], "offset"),
                    level = attd(ns[i], "level")
                };
                StbModel.StbMembers.StbParapets.Add(m1);
            }
            // Eleven names are recognised here, the same eleven attributes mapped in the
            // initializer above.
            for (int i = 0; i < ns.Count; i++)
            {
                for (int a = 0; a < ns[i].Attributes.Count; a++)
                {
                    bool isUnknown = true;
                    if (string.Compare(ns[i].Attributes[a].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_node_start", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_node_end", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "kind_structure", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "kind_layout", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "direction", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "offset", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "level", true) == 0) { isUnknown = false; }
                    if (isUnknown)
                    {
                        add_Unknown(elmName + "に認識できない属性があります。[" + ns[i].Attributes[a].Name + "]");
                    }
                }
            }
            pGauge(elmName + " 読み込み", 100);
        }
    }

    /// <summary>
    /// Openings reference no node at all. They hold a section id plus position, length and rotate
    /// values, all read through attd.
    /// </summary>
    void StbRead_Opens(XmlDocument doc)
    {
        elmName = "開口(StbOpens)";
        pGauge(elmName + " 読み込み", 0);
        XmlNodeList ns = stbNodeList(doc, "StbOpen");
        if (ns.Count > 0)
        {
            // Created only when null, so openings already in the list are kept.
            if (StbModel.StbMembers.StbOpens == null) StbModel.StbMembers.StbOpens = new List<StbModelClass.StbMembersClass.StbOpen>();
            for (int i = 0; i < ns.Count; i++)
            {
                pGauge(elmName + " 読み込み", (int)((double)(i + 1) / (double)ns.Count * 100.0));
                // Apart from guid and name, each field is either the section reference via attId
                // or a number via attd.
                StbModelClass.StbMembersClass.StbOpen m1 = new StbModelClass.StbMembersClass.StbOpen
                {
                    id = attId(ns[i], "id"),
                    guid = att(ns[i], "guid"),
                    name = att(ns[i], "name"),
                    id_section = attId(ns[i], "id_section"),
                    position_X = attd(ns[i], "position_X"),
                    position_Y = attd(ns[i], "position_Y"),
                    length_X = attd(ns[i], "length_X"),
                    length_Y = attd(ns[i], "length_Y"),
                    rotate = attd(ns[i], "rotate")
                };
                StbModel.StbMembers.StbOpens.Add(m1);
            }
            // Nine names are recognised here, the same nine attributes mapped above. Anything
            // else, in any letter case, is reported.
            for (int i = 0; i < ns.Count; i++)
            {
                for (int a = 0; a < ns[i].Attributes.Count; a++)
                {
                    bool isUnknown = true;
                    if (string.Compare(ns[i].Attributes[a].Name, "id", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "guid", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "name", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "id_section", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "position_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "position_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_X", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "length_Y", true) == 0) { isUnknown = false; }
                    if (string.Compare(ns[i].Attributes[a].Name, "rotate", true) == 0) { isUnknown = false; }
                    if (isUnknown)
                    {
                        add_Unknown(elmName + "に認識できない属性があります。[" + ns[i].Attributes[a].Name + "]");
                    }
                }
            }
            // Reached only when at least one opening was found, as in the other three readers.
            pGauge(elmName + " 読み込み", 100);
        }
    }

}
