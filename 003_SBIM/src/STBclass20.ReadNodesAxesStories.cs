/*
 * Reads the node, axis and story sections of a loaded ST-Bridge XmlDocument into the shared
 * StbModel, and orders the axis and story lists with the comparison methods defined alongside.
 * Each reader sets the shared elmName field, reports percentage progress through
 * mSetProsessbarValue, and builds model objects from attributes through the mGetAttributeINT,
 * mGetAttributeSTR and mGetAttributeDBL helpers. Target lists are created only when null and are
 * then appended to, so reading twice into the same model keeps the earlier entries in front of the
 * new ones. After the data is stored, the node, parallel, arc, radial and story readers walk the
 * same XML a second time. In that pass they pass every attribute or child name outside a fixed,
 * case-insensitive set to mKaijikuyomikomierror, prefixed with elmName.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;

public partial class STBclass20
{

    /// <summary>
    /// ST-Bridgeファイルから節点情報の読み込み
    /// </summary>
    /// <param name="xmlDocument"> STBファイルをロードしたXmlDocumentクラスのデータ</param>
    private void mSetsutenyomikomi(XmlDocument xmlDocument)
    {
        // elmName is a shared field, so it is set before anything else: every progress label and
        // error message in this method is built from it, and the next reader overwrites it with
        // its own section name.
        elmName = "節点(StbNodes)";
        // Progress for this section restarts at 0 before any node is read.
        mSetProsessbarValue(elmName + " 読み込み", 0);
        XmlNodeList st_XmlNodeList_StbNodes;
        // Only the list returned for the name StbNode is read, and an empty list skips both loops
        // below.
        st_XmlNodeList_StbNodes = mGetXmlNodeList(xmlDocument, "StbNode");
        // The list is created even when the file has no nodes, so later code finds an empty list
        // rather than null; an existing list is kept, and new nodes are appended after its
        // contents.
        if (StbModel.StbNodes.StbNode == null)
        {
            StbModel.StbNodes.StbNode = new List<StbModelClass.StbNodesClass.StbNodeClass>();
        }
        // Both the read loop and the validation loop sit inside this test, so a file with no nodes
        // never reaches the final 100 progress call either.
        if (st_XmlNodeList_StbNodes.Count > 0)
        {
            for (int i = 0; i < st_XmlNodeList_StbNodes.Count; i++)
            {
                // Progress is the share of nodes done, truncated to an int. With 3 nodes, (i + 1)
                // runs 1, 2, 3 and reports 33, 66 and 100, because 1 / 3.0 * 100 is 33.3 and 2 /
                // 3.0 * 100 is 66.7.
                mSetProsessbarValue(elmName + " 読み込み", (int)((i + 1) / (double)st_XmlNodeList_StbNodes.Count * 100));
                // The inner braces only scope the field assignments; the node is fully filled
                // before it is added to the model.
                STBclass20.StbModelClass.StbNodesClass.StbNodeClass sNode = new STBclass20.StbModelClass.StbNodesClass.StbNodeClass();
                {
                    // All seven fields are assigned on every node through the typed helpers,
                    // whether or not the element carries that attribute; what a missing attribute
                    // yields is decided by those helpers.
                    sNode.id = mGetAttributeINT(st_XmlNodeList_StbNodes[i], "id");
                    sNode.guid = mGetAttributeSTR(st_XmlNodeList_StbNodes[i], "guid");
                    sNode.X = mGetAttributeDBL(st_XmlNodeList_StbNodes[i], "X");
                    sNode.Y = mGetAttributeDBL(st_XmlNodeList_StbNodes[i], "Y");
                    sNode.Z = mGetAttributeDBL(st_XmlNodeList_StbNodes[i], "Z");
                    sNode.kind = mGetAttributeSTR(st_XmlNodeList_StbNodes[i], "kind");
                    sNode.id_member = mGetAttributeINT(st_XmlNodeList_StbNodes[i], "id_member");
                }
                // Nodes stay in file order: unlike axes and stories, this list is never sorted
                // here.
                StbModel.StbNodes.StbNode.Add(sNode);

            }
            // Second pass over the same XML. It runs only after every node is already stored, so
            // an unrecognised attribute is reported but does not keep its node out of the model.
            for (int i = 0; i < st_XmlNodeList_StbNodes.Count; i++)
            {
                // Each attribute of each StbNode element is checked on its own, so one element
                // with two unknown attributes produces two reports.
                for (int j = 0; j < st_XmlNodeList_StbNodes[i].Attributes.Count; j++)
                {
                    bool st_dataerror = true;
                    // The flag starts as true and is cleared when the name matches one of the
                    // seven names read above; passing true to string.Compare ignores case, so "x"
                    // or "ID" also count as known.
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "id", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "guid", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "X", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "Y", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "Z", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "kind", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbNodes[i].Attributes[j].Name, "id_member", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    // The flag stays true only when none of the seven comparisons matched.
                    if (st_dataerror == true)
                    {
                        // The report names the section and quotes the offending attribute name in
                        // square brackets after the fixed message.
                        mKaijikuyomikomierror(elmName + "に認識できない属性があります。[" + st_XmlNodeList_StbNodes[i].Attributes[j].Name + "]");
                    }
                }
                ;
            }
            // The last loop iteration has already reported 100; this repeats it once the
            // validation pass is done.
            mSetProsessbarValue(elmName + " 読み込み", 100);
        }
    }

    /// <summary>
    /// ST-Bridgeファイルから軸組情報の読み込み
    /// </summary>
    /// <param name="xmlDocument"> STBファイルをロードしたXmlDocumentクラスのデータ</param>
    private void mJikugumiyomikomi(XmlDocument xmlDocument)
    {
        // The axis reader handles four element kinds in a fixed order: parallel, arc, radial, then
        // drawing groups.
        elmName = "軸(StbAxes)";
        // Progress for the whole axis section starts at 0 and is shared by all four kinds.
        mSetProsessbarValue(elmName + " 読み込み", 0);
        XmlNodeList st_XmlNodeList_StbParallelAxes;
        XmlNodeList st_XmlNodeList_StbArcAxes;
        XmlNodeList st_XmlNodeList_StbRadialAxes;
        XmlNodeList st_XmlNodeList_StbDrawingAxes;
        STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass sAxisIndex;
        // The four lists are fetched up front so their sizes can be added into one progress
        // denominator.
        st_XmlNodeList_StbParallelAxes = mGetXmlNodeList(xmlDocument, "StbParallelAxes");
        st_XmlNodeList_StbArcAxes = mGetXmlNodeList(xmlDocument, "StbArcAxes");
        st_XmlNodeList_StbRadialAxes = mGetXmlNodeList(xmlDocument, "StbRadialAxes");
        st_XmlNodeList_StbDrawingAxes = mGetXmlNodeList(xmlDocument, "StbDrawingAxes");

        // counta includes the drawing-axis groups, but countscnt is advanced only in the parallel,
        // arc and radial loops. For example, 2 parallel, 1 arc, 1 radial and no drawing groups
        // give counta 4 and progress steps of 25, 50, 75 and 100.
        int counta = st_XmlNodeList_StbParallelAxes.Count + st_XmlNodeList_StbArcAxes.Count + st_XmlNodeList_StbRadialAxes.Count + st_XmlNodeList_StbDrawingAxes.Count;
        // A single counter runs across all the loops, so progress carries on from one axis kind to
        // the next instead of resetting.
        int countscnt = 0;

        // StbAxes and each of its four lists are created only when null, so anything already in
        // them is kept and appended to.
        if (StbModel.StbAxes == null)
        {
            StbModel.StbAxes = new StbModelClass.StbAxesClass();
        }
        // Parallel groups are read, sorted and then validated, all inside this test; with no
        // parallel groups nothing in the model changes for this kind.
        if (st_XmlNodeList_StbParallelAxes.Count > 0)
        {
            if (StbModel.StbAxes.StbParallelAxes == null)
            {
                StbModel.StbAxes.StbParallelAxes = new List<StbModelClass.StbAxesClass.StbParallelAxesClass>();
            }
            // One StbParallelAxesClass is built per parallel group element, each holding its own
            // list of axes.
            for (int i = 0; i < st_XmlNodeList_StbParallelAxes.Count; i++)
            {
                // The name st_StbParallelAxis holds the child node list of the current group and
                // is reassigned right below.
                XmlNodeList st_StbParallelAxis = null;
                countscnt++;
                mSetProsessbarValue(elmName + " 読み込み", (int)(countscnt / (double)counta * 100));
                // The group takes its origin and angle from its own attributes and starts with an
                // empty axis list, which the loop below fills.
                sAxisIndex = new STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass()
                {
                    group_name = mGetAttributeSTR(st_XmlNodeList_StbParallelAxes[i], "group_name"),
                    X = mGetAttributeDBL(st_XmlNodeList_StbParallelAxes[i], "X"),
                    Y = mGetAttributeDBL(st_XmlNodeList_StbParallelAxes[i], "Y"),
                    angle = mGetAttributeDBL(st_XmlNodeList_StbParallelAxes[i], "angle"),
                    StbParallelAxis = new List<STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass.StbParallelAxisClass>(),
                };
                // Every child node of the group is read as an axis whatever its name; only the
                // later validation pass checks that the name is StbParallelAxis.
                st_StbParallelAxis = st_XmlNodeList_StbParallelAxes[i].ChildNodes;
                for (int j = 0; j < st_StbParallelAxis.Count; j++)
                {
                    // Each axis gets id, guid, name and distance; distance is later the sort key
                    // within the group.
                    STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass.StbParallelAxisClass sAxes = new STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass.StbParallelAxisClass()
                    {
                        id = mGetAttributeINT(st_StbParallelAxis[j], "id"),
                        guid = mGetAttributeSTR(st_StbParallelAxis[j], "guid"),
                        name = mGetAttributeSTR(st_StbParallelAxis[j], "name"),
                        distance = mGetAttributeDBL(st_StbParallelAxis[j], "distance"),

                    };
                    // Every axis gets its own empty node id list, so an axis with no StbNodeIdList
                    // child ends with an empty list rather than null.
                    sAxes.StbNodeIdList = new STBclass20.StbModelClass.StbNodeIdListClass();
                    sAxes.StbNodeIdList.StbNodeId = new List<STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass>();
                    // All children of the axis are scanned, so if an axis has several
                    // StbNodeIdList children, their ids all go into the same list.
                    for (int k = 0; k < st_StbParallelAxis[j].ChildNodes.Count; k++)
                    {
                        // The name test here is exact and case-sensitive, while the validation
                        // pass further down compares ignoring case.
                        if (st_StbParallelAxis[j].ChildNodes[k].Name == "StbNodeIdList")
                        {
                            XmlNodeList st_StbNodeIdList = st_StbParallelAxis[j].ChildNodes[k].ChildNodes;
                            // Every child of the StbNodeIdList element is taken as a node
                            // reference, and only its id attribute is read.
                            if (st_StbNodeIdList != null)
                            {
                                for (int sn = 0; sn < st_StbNodeIdList.Count; sn++)
                                {
                                    STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass sNode = new STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass()
                                    {
                                        id = mGetAttributeINT(st_StbNodeIdList[sn], "id"),
                                    };
                                    // Node ids are kept in document order; they are not sorted or
                                    // checked against the nodes read by mSetsutenyomikomi.
                                    sAxes.StbNodeIdList.StbNodeId.Add(sNode);
                                }
                            }
                        }
                    }
                    ;
                    // The axis is added only after its node id list is complete.
                    sAxisIndex.StbParallelAxis.Add(sAxes);
                }
                // Axes in one group are put in ascending distance order by mSortStbAxisJikan;
                // List.Sort is not stable, so axes with equal distance may end in any order.
                sAxisIndex.StbParallelAxis.Sort(mSortStbAxisJikan);
                // The sorted group is appended after any groups already in the model.
                StbModel.StbAxes.StbParallelAxes.Add(sAxisIndex);
            }
            // Groups are reordered by name only when the model holds exactly two parallel groups,
            // counting any that were already there; with one group, or three or more, they keep
            // the order they were added in.
            if (StbModel.StbAxes.StbParallelAxes.Count == 2)
            {
                // mSortStbAxesJikan orders the two groups by group_name ignoring case.
                StbModel.StbAxes.StbParallelAxes.Sort(mSortStbAxesJikan);

            }
            // Validation pass over the parallel group elements, run after all of them are stored.
            for (int i = 0; i < st_XmlNodeList_StbParallelAxes.Count; i++)
            {
                // Accepted group attributes are group_name, X, Y and angle, the same four read
                // above, compared ignoring case.
                for (int j = 0; j < st_XmlNodeList_StbParallelAxes[i].Attributes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbParallelAxes[i].Attributes[j].Name, "group_name", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbParallelAxes[i].Attributes[j].Name, "X", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbParallelAxes[i].Attributes[j].Name, "Y", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbParallelAxes[i].Attributes[j].Name, "angle", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない属性があります。[" + st_XmlNodeList_StbParallelAxes[i].Attributes[j].Name + "]");
                    }
                }
                // Every child of a group must be named StbParallelAxis, and each child's own
                // attributes must be id, guid, name or distance; the StbNodeIdList elements below
                // the axes are not checked here.
                for (int j = 0; j < st_XmlNodeList_StbParallelAxes[i].ChildNodes.Count; j++)
                {
                    bool st_dataerror = true;
                    // The flag is recomputed for each child, so one bad child name does not mark
                    // the others.
                    if (string.Compare(st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Name, "StbParallelAxis", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない子要素があります。[" + st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Name + "]");
                    }
                    // The attributes of a child are checked even when the child's name was already
                    // reported.
                    for (int k = 0; k < st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Attributes.Count; k++)
                    {
                        // The flag is reset for every attribute, so a child reported for its name
                        // does not also get its attributes reported unless they are unknown too.
                        st_dataerror = true;
                        if (string.Compare(st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Attributes[k].Name, "id", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Attributes[k].Name, "guid", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Attributes[k].Name, "distance", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (st_dataerror == true)
                        {
                            mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない属性があります。[" + st_XmlNodeList_StbParallelAxes[i].ChildNodes[j].Attributes[k].Name + "]");
                        }
                    }
                }
            }
        }
        // Arc groups follow the same read, sort and validate pattern as parallel groups, with
        // start_angle and end_angle on the group and radius on each axis.
        if (st_XmlNodeList_StbArcAxes.Count > 0)
        {
            if (StbModel.StbAxes.StbArcAxes == null)
            {
                StbModel.StbAxes.StbArcAxes = new List<StbModelClass.StbAxesClass.StbArcAxesClass>();
            }
            // One StbArcAxesClass is built per arc group element.
            for (int i = 0; i < st_XmlNodeList_StbArcAxes.Count; i++)
            {
                XmlNodeList st_StbParallelAxis = null;
                STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass.StbArcAxisClass sAxes = new STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass.StbArcAxisClass();
                // countscnt continues from where the parallel loop left it.
                countscnt++;
                mSetProsessbarValue(elmName + " 読み込み", (int)(countscnt / (double)counta * 100));
                STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass sAxisArc = new STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass()
                {
                    group_name = mGetAttributeSTR(st_XmlNodeList_StbArcAxes[i], "group_name"),
                    X = mGetAttributeDBL(st_XmlNodeList_StbArcAxes[i], "X"),
                    Y = mGetAttributeDBL(st_XmlNodeList_StbArcAxes[i], "Y"),
                    start_angle = mGetAttributeDBL(st_XmlNodeList_StbArcAxes[i], "start_angle"),
                    end_angle = mGetAttributeDBL(st_XmlNodeList_StbArcAxes[i], "end_angle"),
                    StbArcAxis = new List<STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass.StbArcAxisClass>(),
                };
                // The variable name is shared with the parallel section but here holds the
                // children of an arc group; each child is read as an arc axis whatever its name.
                st_StbParallelAxis = st_XmlNodeList_StbArcAxes[i].ChildNodes;
                for (int j = 0; j < st_StbParallelAxis.Count; j++)
                {
                    sAxes = new STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass.StbArcAxisClass()
                    {
                        id = mGetAttributeINT(st_StbParallelAxis[j], "id"),
                        guid = mGetAttributeSTR(st_StbParallelAxis[j], "guid"),
                        name = mGetAttributeSTR(st_StbParallelAxis[j], "name"),
                        radius = mGetAttributeDBL(st_StbParallelAxis[j], "radius"),

                    };
                    // As with parallel axes, every arc axis starts with an empty node id list, so
                    // it is never null.
                    sAxes.StbNodeIdList = new STBclass20.StbModelClass.StbNodeIdListClass();
                    sAxes.StbNodeIdList.StbNodeId = new List<STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass>();
                    for (int k = 0; k < st_StbParallelAxis[j].ChildNodes.Count; k++)
                    {
                        // Exact, case-sensitive name match, the same as in the parallel section.
                        if (st_StbParallelAxis[j].ChildNodes[k].Name == "StbNodeIdList")
                        {
                            XmlNodeList st_StbNodeIdList = st_StbParallelAxis[j].ChildNodes[k].ChildNodes;
                            if (st_StbNodeIdList != null)
                            {
                                for (int sn = 0; sn < st_StbNodeIdList.Count; sn++)
                                {
                                    STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass sNode = new STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass()
                                    {
                                        id = mGetAttributeINT(st_StbNodeIdList[sn], "id"),
                                    };
                                    sAxes.StbNodeIdList.StbNodeId.Add(sNode);
                                }
                            }
                        }
                    }
                    ;
                    sAxisArc.StbArcAxis.Add(sAxes);
                }
                // Arcs within a group are ordered by ascending radius through mSortStbAxisTate.
                sAxisArc.StbArcAxis.Sort(mSortStbAxisTate);
                StbModel.StbAxes.StbArcAxes.Add(sAxisArc);
            }
            // Unlike the parallel case, arc groups are always sorted by group name, whatever their
            // count.
            StbModel.StbAxes.StbArcAxes.Sort(mSortStbAxesTate);
            for (int i = 0; i < st_XmlNodeList_StbArcAxes.Count; i++)
            {
                // Accepted arc group attributes are group_name, X, Y, start_angle and end_angle,
                // compared ignoring case.
                for (int j = 0; j < st_XmlNodeList_StbArcAxes[i].Attributes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbArcAxes[i].Attributes[j].Name, "group_name", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbArcAxes[i].Attributes[j].Name, "X", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbArcAxes[i].Attributes[j].Name, "Y", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbArcAxes[i].Attributes[j].Name, "start_angle", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbArcAxes[i].Attributes[j].Name, "end_angle", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない属性があります。[" + st_XmlNodeList_StbArcAxes[i].Attributes[j].Name + "]");
                    }
                }
                // Children must be named StbArcAxis, ignoring case; the message text is the same
                // one used by the parallel section.
                for (int j = 0; j < st_XmlNodeList_StbArcAxes[i].ChildNodes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Name, "StbArcAxis", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない子要素があります。[" + st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Name + "]");
                    }
                    // Accepted attributes on an arc axis are id, guid, name and radius.
                    for (int k = 0; k < st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Attributes.Count; k++)
                    {
                        st_dataerror = true;
                        if (string.Compare(st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Attributes[k].Name, "id", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Attributes[k].Name, "guid", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Attributes[k].Name, "radius", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (st_dataerror == true)
                        {
                            mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない属性があります。[" + st_XmlNodeList_StbArcAxes[i].ChildNodes[j].Attributes[k].Name + "]");
                        }
                    }
                }
            }
        }
        // Radial groups follow the same pattern again: group_name, X and Y on the group, and an
        // angle on each axis instead of a distance or radius.
        if (st_XmlNodeList_StbRadialAxes.Count > 0)
        {
            if (StbModel.StbAxes.StbRadialAxes == null)
            {
                StbModel.StbAxes.StbRadialAxes = new List<StbModelClass.StbAxesClass.StbRadialAxesClass>();
            }
            for (int i = 0; i < st_XmlNodeList_StbRadialAxes.Count; i++)
            {
                XmlNodeList st_StbParallelAxis = null;
                STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass.StbRadialAxisClass sAxes = new STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass.StbRadialAxisClass();
                countscnt++;
                mSetProsessbarValue(elmName + " 読み込み", (int)(countscnt / (double)counta * 100));
                // The radial group has no angle or radius of its own; only its origin is read.
                STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass sAxisRadial = new STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass()
                {
                    group_name = mGetAttributeSTR(st_XmlNodeList_StbRadialAxes[i], "group_name"),
                    X = mGetAttributeDBL(st_XmlNodeList_StbRadialAxes[i], "X"),
                    Y = mGetAttributeDBL(st_XmlNodeList_StbRadialAxes[i], "Y"),
                    StbRadialAxis = new List<STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass.StbRadialAxisClass>(),
                };
                st_StbParallelAxis = st_XmlNodeList_StbRadialAxes[i].ChildNodes;
                for (int j = 0; j < st_StbParallelAxis.Count; j++)
                {
                    // Every child is read as a radial axis whatever its name; the name is checked
                    // only in the validation pass.
                    sAxes = new STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass.StbRadialAxisClass()
                    {
                        id = mGetAttributeINT(st_StbParallelAxis[j], "id"),
                        guid = mGetAttributeSTR(st_StbParallelAxis[j], "guid"),
                        name = mGetAttributeSTR(st_StbParallelAxis[j], "name"),
                        angle = mGetAttributeDBL(st_StbParallelAxis[j], "angle"),

                    };
                    // Each radial axis also gets an empty node id list up front.
                    sAxes.StbNodeIdList = new STBclass20.StbModelClass.StbNodeIdListClass();
                    sAxes.StbNodeIdList.StbNodeId = new List<STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass>();
                    for (int k = 0; k < st_StbParallelAxis[j].ChildNodes.Count; k++)
                    {
                        if (st_StbParallelAxis[j].ChildNodes[k].Name == "StbNodeIdList")
                        {
                            XmlNodeList st_StbNodeIdList = st_StbParallelAxis[j].ChildNodes[k].ChildNodes;
                            if (st_StbNodeIdList != null)
                            {
                                for (int sn = 0; sn < st_StbNodeIdList.Count; sn++)
                                {
                                    STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass sNode = new STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass()
                                    {
                                        id = mGetAttributeINT(st_StbNodeIdList[sn], "id"),
                                    };
                                    sAxes.StbNodeIdList.StbNodeId.Add(sNode);
                                }
                            }
                        }
                    }
                    ;
                    sAxisRadial.StbRadialAxis.Add(sAxes);
                }
                // Radial axes within a group are ordered by ascending angle through mSortStbAxis4.
                sAxisRadial.StbRadialAxis.Sort(mSortStbAxis4);
                StbModel.StbAxes.StbRadialAxes.Add(sAxisRadial);
            }
            // Radial groups are always sorted by group name through mSortStbAxes4.
            StbModel.StbAxes.StbRadialAxes.Sort(mSortStbAxes4);
            for (int i = 0; i < st_XmlNodeList_StbRadialAxes.Count; i++)
            {
                // Accepted radial group attributes are group_name, X and Y only.
                for (int j = 0; j < st_XmlNodeList_StbRadialAxes[i].Attributes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbRadialAxes[i].Attributes[j].Name, "group_name", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbRadialAxes[i].Attributes[j].Name, "X", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbRadialAxes[i].Attributes[j].Name, "Y", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない属性があります。[" + st_XmlNodeList_StbRadialAxes[i].Attributes[j].Name + "]");
                    }
                }
                // Children must be named StbRadialAxis, and their attributes must be id, guid,
                // name or angle.
                for (int j = 0; j < st_XmlNodeList_StbRadialAxes[i].ChildNodes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Name, "StbRadialAxis", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない子要素があります。[" + st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Name + "]");
                    }
                    for (int k = 0; k < st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Attributes.Count; k++)
                    {
                        st_dataerror = true;
                        if (string.Compare(st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Attributes[k].Name, "id", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Attributes[k].Name, "guid", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (string.Compare(st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Attributes[k].Name, "angle", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (st_dataerror == true)
                        {
                            mKaijikuyomikomierror(elmName + "の<StbParallelAxis>に認識できない属性があります。[" + st_XmlNodeList_StbRadialAxes[i].ChildNodes[j].Attributes[k].Name + "]");
                        }
                    }
                }
            }
        }
        // Drawing-axis groups are read without progress updates and without a validation pass;
        // each group may hold line axes, arc axes, or both.
        if (st_XmlNodeList_StbDrawingAxes.Count > 0)
        {
            if (StbModel.StbAxes.StbDrawingAxes == null)
            {
                StbModel.StbAxes.StbDrawingAxes = new List<StbModelClass.StbAxesClass.StbDrawingAxesClass>();
            }
            // The two flags record which child kinds the current group contains, and they choose
            // which lists are created.
            bool st_StbDrawingLineAxes;
            bool st_StbDrawingArcAxes;
            for (int i = 0; i < st_XmlNodeList_StbDrawingAxes.Count; i++)
            {
                // Both flags are cleared for each group, so one group's children do not give lists
                // to the next group.
                st_StbDrawingLineAxes = false;
                st_StbDrawingArcAxes = false;
                // Both lists of a new group stay null unless a matching child is seen, so a group
                // with only line children has a null arc list.
                STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass sAxes = new STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass();
                for (int j = 0; j < st_XmlNodeList_StbDrawingAxes[i].ChildNodes.Count; j++)
                {
                    // The exact element name is always tested first, whatever ReadUpLow is set to.
                    switch (st_XmlNodeList_StbDrawingAxes[i].ChildNodes[j].Name)
                    {
                        case "StbDrawingLineAxis":
                            // 線
                            st_StbDrawingLineAxes = true;
                            break;
                        case "StbDrawingArcAxis":
                            // 円弧
                            st_StbDrawingArcAxes = true;
                            break;
                    }
                    // When ReadUpLow is false the name is also compared in upper case, so
                    // "stbdrawinglineaxis" sets the line flag as well; when it is true, only the
                    // exact spelling counts.
                    if (ReadUpLow == false)
                    {
                        switch (st_XmlNodeList_StbDrawingAxes[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBDRAWINGLINEAXIS":
                                // 線
                                st_StbDrawingLineAxes = true;
                                break;
                            case "STBDRAWINGARCAXIS":
                                // 円弧
                                st_StbDrawingArcAxes = true;
                                break;
                        }
                    }
                    // A group holding both line and arc children gets both lists.
                    if (st_StbDrawingLineAxes == true)
                    {
                        // The list is assigned again on every later child once the flag is set,
                        // but nothing is added until the second loop, so the group still ends up
                        // with one empty list.
                        sAxes.StbDrawingLineAxes = new List<STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass.StbDrawingLineAxisClass>();
                    }
                    if (st_StbDrawingArcAxes == true)
                    {
                        sAxes.StbDrawingArcAxes = new List<STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass.StbDrawingArcAxisClass>();
                    }
                }
                // The second loop fills the lists created by the first one; it relies on the flags
                // having seen every child of the group.
                for (int j = 0; j < st_XmlNodeList_StbDrawingAxes[i].ChildNodes.Count; j++)
                {
                    XmlNodeList stChildNode = st_XmlNodeList_StbDrawingAxes[i].ChildNodes;

                    // Arc children are read as arc axes; other children take the branch chosen
                    // from the flags set above.
                    bool st_IsArcChild = stChildNode[j].Name == "StbDrawingArcAxis" || (ReadUpLow == false && stChildNode[j].Name.ToUpper() == "STBDRAWINGARCAXIS");
                    // Worked case: for children Line, Arc, Line both flags are true, so the two
                    // Line children take the first branch and the Arc child falls to the else
                    // branch. In a group with only arc children the line flag is false, so every
                    // child goes to the else branch. Any other child in a group that has line
                    // children is read as a line axis.
                    if (st_StbDrawingLineAxes == true && st_IsArcChild == false)
                    {
                        STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass.StbDrawingLineAxisClass sLineAxis = new STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass.StbDrawingLineAxisClass()
                        {
                            group_name = mGetAttributeSTR(stChildNode[j], "group_name"),
                            name = mGetAttributeSTR(stChildNode[j], "name"),
                            start_X = mGetAttributeDBL(stChildNode[j], "start_X"),
                            start_Y = mGetAttributeDBL(stChildNode[j], "start_Y"),
                            end_X = mGetAttributeDBL(stChildNode[j], "end_X"),
                            end_Y = mGetAttributeDBL(stChildNode[j], "end_Y"),
                        };
                        // The list cannot be null here, because the line flag was set by the first
                        // loop, which created it.
                        sAxes.StbDrawingLineAxes.Add(sLineAxis);
                    }
                    else if (st_StbDrawingArcAxes == true)
                    {
                        // Arc drawing axes carry a centre, a radius and start and end angles
                        // rather than two end points.
                        STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass.StbDrawingArcAxisClass sArcAxis = new STBclass20.StbModelClass.StbAxesClass.StbDrawingAxesClass.StbDrawingArcAxisClass()
                        {
                            group_name = mGetAttributeSTR(stChildNode[j], "group_name"),
                            name = mGetAttributeSTR(stChildNode[j], "name"),
                            X = mGetAttributeDBL(stChildNode[j], "X"),
                            Y = mGetAttributeDBL(stChildNode[j], "Y"),
                            radius = mGetAttributeDBL(stChildNode[j], "radius"),
                            start_angle = mGetAttributeDBL(stChildNode[j], "start_angle"),
                            end_angle = mGetAttributeDBL(stChildNode[j], "end_angle"),
                        };
                        // The arc list exists because this branch is reached only when the arc
                        // flag was set in the first loop.
                        sAxes.StbDrawingArcAxes.Add(sArcAxis);
                    }
                }
                // Drawing groups are appended in file order and are not sorted.
                StbModel.StbAxes.StbDrawingAxes.Add(sAxes);
            }
        }
    }
    /// <summary>
    /// Comparison for radial axes by ascending angle. It returns 1, -1 or 0 from the sign of the
    /// difference: angles 90 and 45 give 1, so the 45 axis comes first.
    /// </summary>
    private int mSortStbAxis4(STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass.StbRadialAxisClass a, STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass.StbRadialAxisClass r)
    {

        int retI = 0;
        // Subtracting the two doubles and testing the sign avoids casting a fractional difference
        // to int, which would turn 0.5 into 0.
        if ((a.angle - r.angle) > 0)
        {
            retI = 1;
        }
        else if ((a.angle - r.angle) < 0)
        {
            retI = -1;
        }
        return retI;

    }

    /// <summary>
    /// Comparison for radial groups by group_name ignoring case. The two names are sorted as a
    /// pair, and a goes first when it lands in slot 0.
    /// </summary>
    private int mSortStbAxes4(STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass a, STBclass20.StbModelClass.StbAxesClass.StbRadialAxesClass r)
    {

        int retI = 0;
        // Worked case: for a "B" and r "a", the pair sorts to a, B; sa[0] is "a", not "B", so the
        // method returns 1 and the group named "a" is placed first.
        string[] sa = { a.group_name, r.group_name };
        StringComparer stringComparer = StringComparer.OrdinalIgnoreCase;
        Array.Sort(sa, stringComparer);
        // This equality test is case-sensitive and checks the exact string that ended in slot 0.
        // The method only ever returns -1 or 1, never 0.
        if (sa[0] == a.group_name)
        {
            retI = -1;
        }
        else
        {
            retI = 1;
        }
        return retI;

    }


    /// <summary>
    /// Comparison for parallel axes by ascending distance: distances 6000 and 0 give 1, so the axis
    /// at 0 comes first; equal distances give 0.
    /// </summary>
    private int mSortStbAxisJikan(STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass.StbParallelAxisClass a, STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass.StbParallelAxisClass r)
    {

        int retI = 0;
        if ((a.distance - r.distance) > 0)
        {
            retI = 1;
        }
        else if ((a.distance - r.distance) < 0)
        {
            retI = -1;
        }
        return retI;

    }

    /// <summary>
    /// Same name ordering as mSortStbAxes4 but for parallel groups; the axis reader calls it only
    /// when exactly two parallel groups are present.
    /// </summary>
    private int mSortStbAxesJikan(STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass a, STBclass20.StbModelClass.StbAxesClass.StbParallelAxesClass r)
    {

        int retI = 0;
        string[] sa = { a.group_name, r.group_name };
        StringComparer stringComparer = StringComparer.OrdinalIgnoreCase;
        Array.Sort(sa, stringComparer);
        // As in mSortStbAxes4, only -1 or 1 can be returned.
        if (sa[0] == a.group_name)
        {
            retI = -1;
        }
        else
        {
            retI = 1;
        }
        return retI;

    }


    /// <summary>
    /// Comparison for arc axes by ascending radius, using the same sign test as the distance and
    /// angle comparisons.
    /// </summary>
    private int mSortStbAxisTate(STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass.StbArcAxisClass a, STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass.StbArcAxisClass r)
    {

        int retI = 0;
        if ((a.radius - r.radius) > 0)
        {
            retI = 1;
        }
        else if ((a.radius - r.radius) < 0)
        {
            retI = -1;
        }
        return retI;

    }

    /// <summary>
    /// Name ordering for arc groups, identical in logic to the parallel and radial group
    /// comparisons.
    /// </summary>
    private int mSortStbAxesTate(STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass a, STBclass20.StbModelClass.StbAxesClass.StbArcAxesClass r)
    {

        int retI = 0;
        string[] sa = { a.group_name, r.group_name };
        StringComparer stringComparer = StringComparer.OrdinalIgnoreCase;
        Array.Sort(sa, stringComparer);
        if (sa[0] == a.group_name)
        {
            retI = -1;
        }
        else
        {
            retI = 1;
        }
        return retI;

    }
    /// <summary>
    /// Reads StbStory elements into StbModel.StbStories.StbStory, sorts them by height, then
    /// validates attribute and child names.
    /// </summary>
    private void mKaijikuyomikomi(XmlDocument xmlDocument)
    {
        // elmName switches to the story section so the progress label and any reports name it.
        elmName = "階(StbStories)";
        mSetProsessbarValue(elmName + " 読み込み", 0);
        XmlNodeList st_XmlNodeList_StbStories;
        // Only the list returned for the name StbStory is read.
        st_XmlNodeList_StbStories = mGetXmlNodeList(xmlDocument, "StbStory");
        // Unlike the node reader, the story list is created only when stories exist, and the final
        // progress value of 100 is set only in that case too.
        if (st_XmlNodeList_StbStories.Count > 0)
        {
            if (StbModel.StbStories.StbStory == null)
            {
                StbModel.StbStories.StbStory = new List<StbModelClass.StbStoriesClass.StbStoryClass>();
            }
            for (int i = 0; i < st_XmlNodeList_StbStories.Count; i++)
            {
                // Same truncated percentage as in the node reader: 4 stories report 25, 50, 75 and
                // 100.
                mSetProsessbarValue(elmName + " 読み込み", (int)((i + 1) / (double)st_XmlNodeList_StbStories.Count * 100));
                STBclass20.StbModelClass.StbStoriesClass.StbStoryClass sStory = new STBclass20.StbModelClass.StbStoriesClass.StbStoryClass();
                {
                    // Seven story attributes are read, matching the seven names the validation
                    // pass accepts.
                    sStory.id = mGetAttributeINT(st_XmlNodeList_StbStories[i], "id");
                    sStory.guid = mGetAttributeSTR(st_XmlNodeList_StbStories[i], "guid");
                    sStory.name = mGetAttributeSTR(st_XmlNodeList_StbStories[i], "name");
                    sStory.height = mGetAttributeDBL(st_XmlNodeList_StbStories[i], "height");
                    sStory.kind = mGetAttributeSTR(st_XmlNodeList_StbStories[i], "kind");
                    sStory.id_dependence = mGetAttributeINT(st_XmlNodeList_StbStories[i], "id_dependence");
                    sStory.strength_concrete = mGetAttributeSTR(st_XmlNodeList_StbStories[i], "strength_concrete");
                    // Each story gets an empty node id list first, so a story with no children
                    // still has a non-null list.
                    sStory.StbNodeIdList = new STBclass20.StbModelClass.StbNodeIdListClass();
                    sStory.StbNodeIdList.StbNodeId = new List<STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass>();
                    // Only the first child of the story is read as the node id list, whatever its
                    // name; any further children are seen only by the validation pass.
                    if (st_XmlNodeList_StbStories[i].ChildNodes.Count >= 1)
                    {
                        XmlNodeList st_StbNodeIdList = st_XmlNodeList_StbStories[i].ChildNodes[0].ChildNodes;
                        // Each child of that first child contributes one node id from its id
                        // attribute, in document order.
                        if (st_StbNodeIdList != null)
                        {
                            for (int sn = 0; sn < st_StbNodeIdList.Count; sn++)
                            {
                                STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass sNode = new STBclass20.StbModelClass.StbNodeIdListClass.StbNodeIdClass()
                                {
                                    id = mGetAttributeINT(st_StbNodeIdList[sn], "id"),
                                };
                                sStory.StbNodeIdList.StbNodeId.Add(sNode);
                            }
                        }
                    }
                }
                // Stories are added in file order and reordered right after the loop.
                StbModel.StbStories.StbStory.Add(sStory);
            }
            // Stories end in ascending height order; see mSortStbStorie for how equal heights are
            // handled.
            StbModel.StbStories.StbStory.Sort(mSortStbStorie);
            // Validation pass, run after the sort; it walks the XML elements, not the sorted model
            // list.
            for (int i = 0; i < st_XmlNodeList_StbStories.Count; i++)
            {
                // Accepted story attributes are the seven read above, compared ignoring case.
                for (int j = 0; j < st_XmlNodeList_StbStories[i].Attributes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "id", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "guid", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "name", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "height", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "kind", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "id_dependence", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (string.Compare(st_XmlNodeList_StbStories[i].Attributes[j].Name, "strength_concrete", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "に認識できない属性があります。[" + st_XmlNodeList_StbStories[i].Attributes[j].Name + "]");
                    }
                }
                // Story validation goes one level deeper than the axis checks: children must be
                // StbNodeIdList, their children StbNodeId, and those may carry only an id
                // attribute.
                for (int j = 0; j < st_XmlNodeList_StbStories[i].ChildNodes.Count; j++)
                {
                    bool st_dataerror = true;
                    if (string.Compare(st_XmlNodeList_StbStories[i].ChildNodes[j].Name, "StbNodeIdList", true) == 0)
                    {
                        st_dataerror = false;
                    }
                    if (st_dataerror == true)
                    {
                        mKaijikuyomikomierror(elmName + "に認識できない子要素があります。[" + st_XmlNodeList_StbStories[i].ChildNodes[j].Name + "]");
                    }
                    // Grandchildren are checked under every child, including a child already
                    // reported for a wrong name.
                    for (int k = 0; k < st_XmlNodeList_StbStories[i].ChildNodes[j].ChildNodes.Count; k++)
                    {
                        st_dataerror = true;
                        if (string.Compare(st_XmlNodeList_StbStories[i].ChildNodes[j].ChildNodes[k].Name, "StbNodeId", true) == 0)
                        {
                            st_dataerror = false;
                        }
                        if (st_dataerror == true)
                        {
                            mKaijikuyomikomierror(elmName + "に認識できない子要素があります。[" + st_XmlNodeList_StbStories[i].ChildNodes[j].ChildNodes[k].Name + "]");
                        }
                        // Each attribute of a node id entry is checked on its own; anything other
                        // than id is reported.
                        for (int l = 0; l < st_XmlNodeList_StbStories[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                        {
                            st_dataerror = true;
                            if (string.Compare(st_XmlNodeList_StbStories[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "id", true) == 0)
                            {
                                st_dataerror = false;
                            }
                            if (st_dataerror == true)
                            {
                                mKaijikuyomikomierror(elmName + "に認識できない属性があります。[" + st_XmlNodeList_StbStories[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                            }
                        }
                    }
                }
            }
            // Repeats 100 after validation, as the node reader does.
            mSetProsessbarValue(elmName + " 読み込み", 100);
        }
    }
    /// <summary>
    /// Comparison for stories by height, then id. Heights 3000 and 6000 give -1; equal heights with
    /// ids 2 and 5 give -1, so id 2 goes first; equal heights with ids 5 and 2 pass none of the
    /// three tests and return 0.
    /// </summary>
    private static int mSortStbStorie(STBclass20.StbModelClass.StbStoriesClass.StbStoryClass a, STBclass20.StbModelClass.StbStoriesClass.StbStoryClass r)
    {

        int retI = 0;
        if ((a.height - r.height) > 0)
        {
            retI = 1;
        }
        // Unlike the other comparisons, the tests here are separate ifs rather than else-ifs, so
        // the equal-height test below is reached whatever the first two found.
        if ((a.height - r.height) < 0)
        {
            retI = -1;
        }
        // This can only set -1 when the heights are equal; with equal heights and a larger a.id,
        // retI stays 0.
        if ((a.height - r.height) == 0 && a.id - r.id < 0)
        {
            retI = -1;
        }
        return retI;

    }

}
