/*
 * Turns each RC foundation section element of a loaded XML document into a StbSecFoundation_RC
 * object. Scalar attributes are read first; the StbSecFigure and StbSecBar_Arrangement children
 * are then walked twice, so that their containers exist before they are filled. A shape child
 * becomes one object plus an integer type code, and bar children are placed into five-slot arrays
 * by their pos value. Three pieces of class state are shared: the processState label, the
 * readUpLow switch that decides whether element names must match letter case exactly, and
 * StbModel, whose StbSections object must exist once any element is found. A read-only validation
 * pass follows, matching names in any letter case.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;

public partial class STBclass14
{
    /// <summary>
    /// Reads every StbSecFoundation_RC element into StbModel.StbSections.StbSecFoundations_RC. It
    /// then makes a separate pass that only reports unrecognised attributes and child elements
    /// through recognitionResult and never changes the model. Progress runs from 0 to 100 under the
    /// processState label.
    /// </summary>
    private void readData_StbSecFoundation_RC(XmlDocument xDoc)
    {

        // processState prefixes every progress and recognition message from this method.
        processState = "RC基礎断面(StbSecFoundation_RC)";
        // The 0 report is sent before the elements are looked up, so the gauge resets even when
        // the document holds no foundation sections at all.
        pGauge(processState + " 読み込み", 0);


        // The same node list drives the reading loop and the validation loop below, so both walk
        // the elements in the same order and by the same index i.
        XmlNodeList StbSecFoundation_RCNodes = GetNodes(xDoc, "StbSecFoundation_RC");

        // With no matching elements, the list is neither created nor touched, and the closing 100
        // progress report is skipped.
        if (StbSecFoundation_RCNodes.Count > 0)
        {

            // The list is created only when missing. Existing entries are kept, and new sections
            // are appended after them.
            if (StbModel.StbSections.StbSecFoundations_RC == null)
            {
                // StbModel and StbModel.StbSections are dereferenced here without any check, so
                // both must already exist before this method meets its first foundation element.
                StbModel.StbSections.StbSecFoundations_RC = new List<StbModelClass.StbSectionsClass.StbSecFoundation_RC>();
            }

            // Sections are appended in node-list order, so the element at index i becomes the i-th
            // new entry after any sections already held in the list.
            for (int i = 0; i < StbSecFoundation_RCNodes.Count; i++)
            {

                // Progress is the share of elements read so far, truncated to an int. For example,
                // with 3 elements the steps are 33, 66 and 100.
                pGauge(processState + " 読み込み", (int)(((double)(i + 1) / (double)StbSecFoundation_RCNodes.Count) * 100));

                // One object is built per element and added to the model only after all its
                // children are handled. If an exception escapes while this element is processed,
                // this object is never added, while sections added for earlier elements stay in
                // the list.
                StbModelClass.StbSectionsClass.StbSecFoundation_RC addStbSecFoundation_RC =
                    new StbModelClass.StbSectionsClass.StbSecFoundation_RC();

                // id is stored through the integer helper, guid and name through the string
                // helper, each read from the foundation element itself rather than from any child.
                addStbSecFoundation_RC.id = GetAttribute_INT(StbSecFoundation_RCNodes[i], "id");
                addStbSecFoundation_RC.guid = GetAttribute_STR(StbSecFoundation_RCNodes[i], "guid");
                addStbSecFoundation_RC.name = GetAttribute_STR(StbSecFoundation_RCNodes[i], "name");

                // strength_concrete is kept as the attribute text, with no lookup or conversion
                // done here.
                addStbSecFoundation_RC.strength_concrete = GetAttribute_STR(StbSecFoundation_RCNodes[i], "strength_concrete");

                // The three cover depths are doubles read from the foundation element, so they are
                // set even when the element has no StbSecFigure or StbSecBar_Arrangement child.
                addStbSecFoundation_RC.depth_cover_top = GetAttribute_DBL(StbSecFoundation_RCNodes[i], "depth_cover_top");
                addStbSecFoundation_RC.depth_cover_bottom = GetAttribute_DBL(StbSecFoundation_RCNodes[i], "depth_cover_bottom");
                addStbSecFoundation_RC.depth_cover_side = GetAttribute_DBL(StbSecFoundation_RCNodes[i], "depth_cover_side");

                // First pass over the children: it creates the StbSecFigure and
                // StbSecBar_Arrangement objects before the second pass fills them. The shape and
                // bar cases below write straight into these objects, so this pass has to run
                // first.
                for (int j = 0; j < StbSecFoundation_RCNodes[i].ChildNodes.Count; j++)
                {
                    // The flags are declared inside the loop, so they start false for every child
                    // node, and a child matching neither name creates nothing.
                    bool StbSecFigureExist = false;
                    bool StbSecBar_ArrangementExist = false;

                    // This case-sensitive switch always runs. Text and comment nodes, whose Name
                    // is #text or #comment, match no case here and are passed over.
                    switch (StbSecFoundation_RCNodes[i].ChildNodes[j].Name)
                    {
                        case ("StbSecFigure"): StbSecFigureExist = true; break;

                        case ("StbSecBar_Arrangement"): StbSecBar_ArrangementExist = true; break;
                    }

                    // When readUpLow is false, element names are also matched after ToUpper, so
                    // any letter case is accepted. Both switches only ever set flags to true, so
                    // an exact match found by the first switch is never undone.
                    if (!readUpLow)
                    {
                        switch (StbSecFoundation_RCNodes[i].ChildNodes[j].Name.ToUpper())
                        {
                            case ("STBSECFIGURE"): StbSecFigureExist = true; break;

                            case ("STBSECBAR_ARRANGEMENT"): StbSecBar_ArrangementExist = true; break;
                        }

                    }
                    if (StbSecFigureExist)
                    {
                        // A new object is created for each matching child. With two StbSecFigure
                        // children, the second object replaces the first. In the second pass both
                        // children then write into that surviving object, and the later child's
                        // values win field by field.
                        addStbSecFoundation_RC.StbSecFigure = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass();
                    }
                    if (StbSecBar_ArrangementExist)
                    {
                        // The same replacement rule holds here: only the object made for the last
                        // StbSecBar_Arrangement child survives. The second pass fills it from each
                        // such child in turn, and a later child reallocates the arrays of any bar
                        // kind it shares with an earlier one.
                        addStbSecFoundation_RC.StbSecBar_Arrangement = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass();
                    }
                }



                // Second pass over the same children: it fills the objects that the first pass
                // created.
                for (int j = 0; j < StbSecFoundation_RCNodes[i].ChildNodes.Count; j++)
                {
                    // ChildNodes_StbSecFigure is assigned only inside the figure branch and read
                    // only there, so it never carries nodes over from another child.
                    XmlNodeList ChildNodes_StbSecFigure;
                    bool StbSecFigureExist = false;
                    bool StbSecBar_ArrangementExist = false;

                    // The five kind flags are declared once per child j but cleared again for
                    // every bar node k below, because one StbSecBar_Arrangement holds several bar
                    // nodes of different kinds.
                    XmlNodeList ChildNodes_StbSecBar_Arrangement;
                    bool StbSecRectExist = false;
                    bool StbSecTriangleExist = false;
                    bool StbSecThreeWayExist = false;
                    bool StbSecContinuousExist = false;
                    bool StbSecSirTypeExist = false;

                    // This repeats the first pass's matching exactly, including the readUpLow
                    // branch. That is what makes the objects created in the first pass exist for
                    // every child matched here, so the two passes must be changed together.
                    switch (StbSecFoundation_RCNodes[i].ChildNodes[j].Name)
                    {
                        case ("StbSecFigure"): StbSecFigureExist = true; break;

                        case ("StbSecBar_Arrangement"): StbSecBar_ArrangementExist = true; break;
                    }

                    if (!readUpLow)
                    {
                        switch (StbSecFoundation_RCNodes[i].ChildNodes[j].Name.ToUpper())
                        {
                            case ("STBSECFIGURE"): StbSecFigureExist = true; break;

                            case ("STBSECBAR_ARRANGEMENT"): StbSecBar_ArrangementExist = true; break;

                        }
                    }
                    // For a StbSecFigure child, the first pass has already placed a fresh
                    // StbSecFigureClass in addStbSecFoundation_RC.StbSecFigure, and the shape
                    // cases below write straight into it.
                    if (StbSecFigureExist)
                    {
                        // PileCnt, PosType, CutCorner, Dir, Rot, Px, Py, Ex and Ey are read from
                        // the StbSecFigure element itself but are stored on the foundation, not on
                        // its StbSecFigure object.
                        addStbSecFoundation_RC.PileCnt = GetAttribute_INT(StbSecFoundation_RCNodes[i].ChildNodes[j], "PileCnt");
                        addStbSecFoundation_RC.PosType = GetAttribute_INT(StbSecFoundation_RCNodes[i].ChildNodes[j], "PosType");
                        addStbSecFoundation_RC.CutCorner = GetAttribute_INT(StbSecFoundation_RCNodes[i].ChildNodes[j], "CutCorner");
                        addStbSecFoundation_RC.Dir = GetAttribute_INT(StbSecFoundation_RCNodes[i].ChildNodes[j], "Dir");

                        // Rot, Px, Py, Ex and Ey are doubles, while PileCnt, PosType, CutCorner
                        // and Dir above are integers. With several StbSecFigure children, the
                        // values of the last one are kept.
                        addStbSecFoundation_RC.Rot = GetAttribute_DBL(StbSecFoundation_RCNodes[i].ChildNodes[j], "Rot");
                        addStbSecFoundation_RC.Px = GetAttribute_DBL(StbSecFoundation_RCNodes[i].ChildNodes[j], "Px");
                        addStbSecFoundation_RC.Py = GetAttribute_DBL(StbSecFoundation_RCNodes[i].ChildNodes[j], "Py");
                        addStbSecFoundation_RC.Ex = GetAttribute_DBL(StbSecFoundation_RCNodes[i].ChildNodes[j], "Ex");
                        addStbSecFoundation_RC.Ey = GetAttribute_DBL(StbSecFoundation_RCNodes[i].ChildNodes[j], "Ey");
                        // Only the direct children of the StbSecFigure element are examined, so a
                        // shape nested any deeper is not read.
                        ChildNodes_StbSecFigure = StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes;

                        // Each recognised shape child overwrites StbSecFigureType. If several
                        // shapes are present, the type of the last one wins, while the objects of
                        // the earlier shapes stay assigned. Shape names here are matched exactly,
                        // whatever readUpLow says.
                        for (int k = 0; k < ChildNodes_StbSecFigure.Count; k++)
                        {
                            // A child matching no case, such as a comment node or an unknown
                            // shape, leaves StbSecFigureType and every shape member unchanged. If
                            // no child matches, StbSecFigureType keeps whatever value a new
                            // StbSecFigureClass starts with.
                            switch (ChildNodes_StbSecFigure[k].Name)
                            {
                                case ("StbSecRect"):
                                    // StbSecFigureType codes run 1 to 10 in the order of these
                                    // cases: Rect 1, Tapered_Rect 2, Triangle 3, Equi_Triangle 4,
                                    // Octagon 5, Continuous 6, SirType_32/33/41/71 7 to 10. Code
                                    // that reads the model selects the filled member by this
                                    // number.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 1;
                                    // The Rect object is created anew on each match, so a second
                                    // StbSecRect replaces the first rather than merging with it.
                                    // DX, DY and depth are all doubles.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecRect = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecRectClass();
                                    addStbSecFoundation_RC.StbSecFigure.StbSecRect.DX = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DX");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecRect.DY = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DY");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecRect.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecTapered_Rect"):
                                    // Tapered_Rect differs from Rect by carrying two depths,
                                    // depth_base and depth_tip, in place of a single depth.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 2;
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTapered_Rect = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecTapered_RectClass();
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTapered_Rect.DX = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DX");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTapered_Rect.DY = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DY");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTapered_Rect.depth_base = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth_base");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTapered_Rect.depth_tip = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth_tip");
                                    break;

                                case ("StbSecTriangle"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 3;
                                    // Triangle reads the same DX, DY and depth set as Rect, but it
                                    // goes into its own member under code 3.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTriangle = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecTriangleClass();
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTriangle.DX = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DX");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTriangle.DY = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DY");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecTriangle.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecEqui_Triangle"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 4;
                                    // The element StbSecEqui_Triangle is stored in the member
                                    // StbSecEqi_Triangle of type StbSecEqi_TriangleClass, so code
                                    // that reads the model must use that member name. Its sizes
                                    // are B and C rather than DX and DY.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecEqi_Triangle = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecEqi_TriangleClass();
                                    addStbSecFoundation_RC.StbSecFigure.StbSecEqi_Triangle.B = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecEqi_Triangle.C = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "C");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecEqi_Triangle.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecOctagon"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 5;
                                    // Octagon reads DX and DY, four numbered pairs from CX1/CY1 to
                                    // CX4/CY4, and one depth: eleven doubles in all.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecOctagonClass();
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.DX = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DX");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.DY = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "DY");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CX1 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CX1");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CY1 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CY1");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CX2 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CX2");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CY2 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CY2");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CX3 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CX3");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CY3 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CY3");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CX4 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CX4");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.CY4 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "CY4");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecOctagon.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecContinuous"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 6;
                                    // Continuous is the only shape with a string attribute, type,
                                    // which is stored as read. B, depth_base and depth_tip are
                                    // doubles.
                                    addStbSecFoundation_RC.StbSecFigure.StbSecContinuous = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecContinuousClass();
                                    addStbSecFoundation_RC.StbSecFigure.StbSecContinuous.B = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecContinuous.depth_base = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth_base");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecContinuous.depth_tip = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth_tip");
                                    addStbSecFoundation_RC.StbSecFigure.StbSecContinuous.type = GetAttribute_STR(ChildNodes_StbSecFigure[k], "type");
                                    break;

                                case ("StbSecSirType_32"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 7;
                                    // The four SirType cases read the same five attributes, B1,
                                    // B2, pitch, aki and depth. They differ only in type code and
                                    // in which StbStbSecSirType_ member receives the object.
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_32 = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecSirType_32Class();
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_32.B1 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B1");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_32.B2 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B2");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_32.pitch = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "pitch");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_32.aki = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "aki");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_32.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecSirType_33"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 8;
                                    // Same attributes as SirType_32, stored under code 8 in the
                                    // StbStbSecSirType_33 member.
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_33 = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecSirType_33Class();
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_33.B1 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B1");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_33.B2 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B2");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_33.pitch = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "pitch");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_33.aki = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "aki");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_33.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecSirType_41"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 9;
                                    // Same attributes again, stored under code 9 in the
                                    // StbStbSecSirType_41 member.
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_41 = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecSirType_41Class();
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_41.B1 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B1");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_41.B2 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B2");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_41.pitch = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "pitch");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_41.aki = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "aki");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_41.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;

                                case ("StbSecSirType_71"):
                                    addStbSecFoundation_RC.StbSecFigure.StbSecFigureType = 10;
                                    // Same attributes again, stored under code 10 in the
                                    // StbStbSecSirType_71 member. This is the highest figure type
                                    // code set anywhere here.
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_71 = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureClass.StbSecSirType_71Class();
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_71.B1 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B1");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_71.B2 = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "B2");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_71.pitch = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "pitch");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_71.aki = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "aki");
                                    addStbSecFoundation_RC.StbSecFigure.StbStbSecSirType_71.depth = GetAttribute_DBL(ChildNodes_StbSecFigure[k], "depth");
                                    break;
                            }


                        }

                    }

                    // For a StbSecBar_Arrangement child, its object was created in the first pass.
                    // The first loop below creates its arrays, and the second loop fills them.
                    if (StbSecBar_ArrangementExist)
                    {
                        // Bar nodes are the direct children of this StbSecBar_Arrangement element,
                        // and both loops below walk this same list.
                        ChildNodes_StbSecBar_Arrangement = StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes;

                        // First pass over the bar children: for each recognised kind it sets
                        // StbSecBar_ArrangementType and allocates a five-slot array, one slot per
                        // bar position. The last recognised kind decides the type code.
                        for (int k = 0; k < ChildNodes_StbSecBar_Arrangement.Count; k++)
                        {
                            // The kind flags are cleared for every bar node, so each node is
                            // judged by its own name alone.
                            StbSecRectExist = false;
                            StbSecTriangleExist = false;
                            StbSecThreeWayExist = false;
                            StbSecContinuousExist = false;
                            StbSecSirTypeExist = false;

                            // The case-sensitive match runs first, then the upper-case match when
                            // readUpLow is false. This is the same scheme used for the
                            // foundation's own children.
                            switch (ChildNodes_StbSecBar_Arrangement[k].Name)
                            {
                                case ("StbSecRect"): StbSecRectExist = true; break;

                                case ("StbSecTriangle"): StbSecTriangleExist = true; break;

                                case ("StbSecThreeWay"): StbSecThreeWayExist = true; break;

                                case ("StbSecContinuous"): StbSecContinuousExist = true; break;

                                case ("StbSecSirType"): StbSecSirTypeExist = true; break;
                            }

                            if (!readUpLow)
                            {
                                // An exactly spelled name also matches here and sets the same flag
                                // to true again, so the result does not change.
                                switch (ChildNodes_StbSecBar_Arrangement[k].Name.ToUpper())
                                {
                                    case ("STBSECRECT"): StbSecRectExist = true; break;

                                    case ("STBSECTRIANGLE"): StbSecTriangleExist = true; break;

                                    case ("STBSECTHREEWAY"): StbSecThreeWayExist = true; break;

                                    case ("STBSECCONTINUOUS"): StbSecContinuousExist = true; break;

                                    case ("STBSECSIRTYPE"): StbSecSirTypeExist = true; break;
                                }
                            }
                            // The five kind checks are separate ifs, but at most one flag can be
                            // true, since a node has only one name.
                            if (StbSecRectExist)
                            {
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecBar_ArrangementType = 1;
                                // The five slots are indexed 0 to 4 by the pos attribute, as
                                // mapped in the second pass. Slots with no matching element stay
                                // null.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecRect = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecRectClass[5];
                            }
                            if (StbSecTriangleExist)
                            {
                                // Bar arrangement type codes follow these blocks: Rect 1, Triangle
                                // 2, ThreeWay 3, Continuous 4, SirType 5. When an arrangement
                                // holds several kinds, each kind gets its array, but only the last
                                // kind met in document order is recorded. For example, Rect then
                                // Triangle gives 2.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecBar_ArrangementType = 2;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecTriangle = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecTriangleClass[5];
                            }
                            if (StbSecThreeWayExist)
                            {
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecBar_ArrangementType = 3;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecThreeWay = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecThreeWayClass[5];
                            }
                            if (StbSecContinuousExist)
                            {
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecBar_ArrangementType = 4;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecContinuousClass[5];
                            }
                            // SirType is a single bar kind named StbSecSirType, unlike the four
                            // numbered SirType shapes of StbSecFigure.
                            if (StbSecSirTypeExist)
                            {
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecBar_ArrangementType = 5;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecSirType = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecSirTypeClass[5];
                            }
                        }

                        // Second pass: it fills the slot chosen by each element's pos. This runs
                        // after all the arrays exist, so the order of children within
                        // StbSecBar_Arrangement does not matter.
                        for (int k = 0; k < ChildNodes_StbSecBar_Arrangement.Count; k++)
                        {

                            // posInt restarts at 0 for every bar node, so a pos matching none of
                            // its kind's names stays in slot 0. For example, a StbSecRect with pos
                            // MAIN_TOP is written into slot 0 with the stored text MAIN_TOP,
                            // replacing any X_TOP entry there.
                            string posStr = "";
                            int posInt = 0;
                            // pos is upper-cased before matching, so "x_top" and "X_TOP" reach the
                            // same slot. The stored pos value is the upper-cased form.
                            posStr = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "pos").ToUpper();

                            StbSecRectExist = false;
                            StbSecTriangleExist = false;
                            StbSecThreeWayExist = false;
                            StbSecContinuousExist = false;
                            StbSecSirTypeExist = false;

                            // The kind is worked out again with the same matching as the first bar
                            // loop, so every array written below was allocated there.
                            switch (ChildNodes_StbSecBar_Arrangement[k].Name)
                            {
                                case ("StbSecRect"): StbSecRectExist = true; break;

                                case ("StbSecTriangle"): StbSecTriangleExist = true; break;

                                case ("StbSecThreeWay"): StbSecThreeWayExist = true; break;

                                case ("StbSecContinuous"): StbSecContinuousExist = true; break;

                                case ("StbSecSirType"): StbSecSirTypeExist = true; break;
                            }

                            if (!readUpLow)
                            {
                                switch (ChildNodes_StbSecBar_Arrangement[k].Name.ToUpper())
                                {
                                    case ("STBSECRECT"): StbSecRectExist = true; break;

                                    case ("STBSECTRIANGLE"): StbSecTriangleExist = true; break;

                                    case ("STBSECTHREEWAY"): StbSecThreeWayExist = true; break;

                                    case ("STBSECCONTINUOUS"): StbSecContinuousExist = true; break;

                                    case ("STBSECSIRTYPE"): StbSecSirTypeExist = true; break;
                                }
                            }
                            // Only the array of the node's own kind is written, and the pos text
                            // is mapped through that kind's own list of names.
                            if (StbSecRectExist)
                            {
                                // Rect and SirType use the X/Y, TOP/BOTTOM layout: X_TOP 0,
                                // X_BOTTOM 1, Y_TOP 2, Y_BOTTOM 3, HORIZONTAL 4.
                                if (posStr == "X_TOP") { posInt = 0; }
                                if (posStr == "X_BOTTOM") { posInt = 1; }
                                if (posStr == "Y_TOP") { posInt = 2; }
                                if (posStr == "Y_BOTTOM") { posInt = 3; }
                                if (posStr == "HORIZONTAL") { posInt = 4; }

                                // A second element with the same pos replaces the earlier entry in
                                // that slot.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecRect[posInt] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecRectClass();
                                // The stored pos is the upper-cased text actually read. For a pos
                                // that matches no name, it therefore differs from the name that
                                // belongs to slot posInt.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecRect[posInt].pos = posStr;
                                // strength and D are kept as strings and count as an int. These
                                // four fields are read the same way for every bar kind.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecRect[posInt].strength = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "strength");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecRect[posInt].D = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "D");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecRect[posInt].count = GetAttribute_INT(ChildNodes_StbSecBar_Arrangement[k], "count");
                            }
                            if (StbSecTriangleExist)
                            {
                                // Triangle and Continuous use MAIN 0 and 1, TRANSVERS 2 and 3,
                                // HORIZONTAL 4. The spelling TRANSVERS must match the file exactly
                                // after upper-casing.
                                if (posStr == "MAIN_TOP") { posInt = 0; }
                                if (posStr == "MAIN_BOTTOM") { posInt = 1; }
                                if (posStr == "TRANSVERS_TOP") { posInt = 2; }
                                if (posStr == "TRANSVERS_BOTTOM") { posInt = 3; }
                                if (posStr == "HORIZONTAL") { posInt = 4; }

                                // Each slot gets a fresh object, so its fields come only from the
                                // current node, never from an earlier node with the same pos.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecTriangle[posInt] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecTriangleClass();
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecTriangle[posInt].pos = posStr;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecTriangle[posInt].strength = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "strength");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecTriangle[posInt].D = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "D");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecTriangle[posInt].count = GetAttribute_INT(ChildNodes_StbSecBar_Arrangement[k], "count");
                            }
                            if (StbSecThreeWayExist)
                            {
                                // ThreeWay uses OUTSIDE in place of TRANSVERS for slots 2 and 3.
                                if (posStr == "MAIN_TOP") { posInt = 0; }
                                if (posStr == "MAIN_BOTTOM") { posInt = 1; }
                                if (posStr == "OUTSIDE_TOP") { posInt = 2; }
                                if (posStr == "OUTSIDE_BOTTOM") { posInt = 3; }
                                if (posStr == "HORIZONTAL") { posInt = 4; }

                                // ThreeWay shares slots 0, 1 and 4 with Triangle and Continuous,
                                // and only the OUTSIDE names map to 2 and 3. So TRANSVERS_TOP on a
                                // ThreeWay node stays at slot 0.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecThreeWay[posInt] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecThreeWayClass();
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecThreeWay[posInt].pos = posStr;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecThreeWay[posInt].strength = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "strength");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecThreeWay[posInt].D = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "D");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecThreeWay[posInt].count = GetAttribute_INT(ChildNodes_StbSecBar_Arrangement[k], "count");
                            }
                            if (StbSecContinuousExist)
                            {
                                if (posStr == "MAIN_TOP") { posInt = 0; }
                                if (posStr == "MAIN_BOTTOM") { posInt = 1; }
                                if (posStr == "TRANSVERS_TOP") { posInt = 2; }
                                if (posStr == "TRANSVERS_BOTTOM") { posInt = 3; }
                                if (posStr == "HORIZONTAL") { posInt = 4; }

                                // Continuous uses the same position names as Triangle, so the same
                                // pos text reaches the same slot number in both arrays.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous[posInt] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecContinuousClass();
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous[posInt].pos = posStr;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous[posInt].strength = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "strength");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous[posInt].D = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "D");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous[posInt].count = GetAttribute_INT(ChildNodes_StbSecBar_Arrangement[k], "count");
                                // Only the Continuous arrangement carries pitch.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecContinuous[posInt].pitch = GetAttribute_DBL(ChildNodes_StbSecBar_Arrangement[k], "pitch");

                            }
                            if (StbSecSirTypeExist)
                            {
                                if (posStr == "X_TOP") { posInt = 0; }
                                if (posStr == "X_BOTTOM") { posInt = 1; }
                                if (posStr == "Y_TOP") { posInt = 2; }
                                if (posStr == "Y_BOTTOM") { posInt = 3; }
                                if (posStr == "HORIZONTAL") { posInt = 4; }

                                // SirType uses the Rect X/Y layout, so a MAIN_ or TRANSVERS_ pos
                                // on a SirType node is not recognised and stays at slot 0.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecSirType[posInt] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBar_ArrangementClass.StbSecSirTypeClass();
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecSirType[posInt].pos = posStr;
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecSirType[posInt].strength = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "strength");
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecSirType[posInt].D = GetAttribute_STR(ChildNodes_StbSecBar_Arrangement[k], "D");
                                // count is stored as an int as in the other kinds. SirType carries
                                // no pitch.
                                addStbSecFoundation_RC.StbSecBar_Arrangement.StbSecSirType[posInt].count = GetAttribute_INT(ChildNodes_StbSecBar_Arrangement[k], "count");
                            }
                        }
                    }
                }



                // Every element is added, even one with no figure or bar arrangement. Those
                // members then stay as the class leaves them by default.
                StbModel.StbSections.StbSecFoundations_RC.Add(addStbSecFoundation_RC);
            }

            // Validation runs as its own pass after all sections are added. Its messages never
            // block or alter loading.
            for (int i = 0; i < StbSecFoundation_RCNodes.Count; i++)
            {
                // Each foundation element's attribute names are compared with the seven names read
                // above, and any other attribute produces one message carrying its name.
                for (int j = 0; j < StbSecFoundation_RCNodes[i].Attributes.Count; j++)
                {
                    // Each name starts out as unrecognised and is cleared by any matching
                    // comparison. The ifs are independent, so their order does not matter.
                    bool AttributesVaildity = true;

                    // String.Compare with ignoreCase true matches attribute names in any letter
                    // case, which differs from the case-sensitive switches used while reading.
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "id", true) == 0)
                        AttributesVaildity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "guid", true) == 0)
                        AttributesVaildity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "name", true) == 0)
                        AttributesVaildity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "strength_concrete", true) == 0)
                        AttributesVaildity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "depth_cover_top", true) == 0)
                        AttributesVaildity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "depth_cover_bottom", true) == 0)
                        AttributesVaildity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].Attributes[j].Name, "depth_cover_side", true) == 0)
                        AttributesVaildity = false;

                    // One message is sent per unrecognised attribute, so an element with two
                    // unknown attributes yields two messages. Nothing is returned or counted.
                    if (AttributesVaildity)
                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].Attributes[j].Name + "]");


                }
                // Every child node is checked, not only elements, so a comment inside the
                // foundation element, whose Name is #comment, is reported as an unrecognised
                // child.
                for (int j = 0; j < StbSecFoundation_RCNodes[i].ChildNodes.Count; j++)
                {
                    bool SubelementsValidity = true;

                    // These comparisons ignore letter case. When readUpLow is true, a child named
                    // stbsecfigure is skipped by reading yet passes here, so it is neither read
                    // nor reported.
                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].Name, "StbSecFigure", true) == 0)
                        SubelementsValidity = false;
                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].Name, "StbSecBar_Arrangement", true) == 0)
                        SubelementsValidity = false;

                    // An unknown child is reported once per occurrence, and the known-child checks
                    // below run regardless of any message sent.
                    if (SubelementsValidity)
                        recognitionResult(processState + "に認識できない子要素があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].Name + "]");

                    // Figure children are checked against the six shape names listed here, and
                    // each recognised shape's attributes are checked against the names that
                    // reading uses.
                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].Name, "StbSecFigure", true) == 0)
                    {
                        // Each direct child of a StbSecFigure element is checked by name first. If
                        // it is one of the listed shapes, its attributes are checked as well. At
                        // most one shape test matches, since the names differ even ignoring case.
                        for (int k = 0; k < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            // SubelementsValidity is reused for the shape name and then for each
                            // attribute, so it is reset to true before every check.
                            SubelementsValidity = true;

                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecRect", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecTapered_Rect", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecTriangle", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecEqui_Triangle", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecOctagon", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecContinuous", true) == 0)
                                SubelementsValidity = false;

                            // An unknown shape gets the same wording as an unknown direct child,
                            // and only the bracketed name tells the two apart.
                            if (SubelementsValidity)
                                recognitionResult(processState + "に認識できない子要素があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name + "]");

                            // Rect attributes are matched, ignoring case, against DX, DY and
                            // depth, the three names read for that shape.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecRect", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DX", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DY", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0)
                                        SubelementsValidity = false;

                                    // Each unrecognised attribute gets its own message. The
                                    // message names only the attribute, not the shape or the
                                    // foundation it belongs to.
                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            // Tapered_Rect accepts DX, DY, depth_base and depth_tip, the names its
                            // read case uses.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecTapered_Rect", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DX", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DY", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_base", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_tip", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            // Triangle accepts the same three names as Rect.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecTriangle", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DX", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DY", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            // Equi_Triangle accepts B, C and depth.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecEqui_Triangle", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "B", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "C", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            // Octagon accepts the eleven names it reads, so any other attribute,
                            // such as CX5, is reported.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecOctagon", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DX", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "DY", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CX1", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CY1", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CX2", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CY2", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CX3", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CY3", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CX4", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "CY4", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            // Continuous accepts B, depth_base, depth_tip and type, the only
                            // string attribute among the shapes.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecContinuous", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "B", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_base", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_tip", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "type", true) == 0)
                                        SubelementsValidity = false;
                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                        }
                    }

                    // Bar arrangement children are checked against the kinds listed here, and each
                    // kind's attributes against pos, strength, D and count, plus pitch for
                    // Continuous.
                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].Name, "StbSecBar_Arrangement", true) == 0)
                    {
                        // Bar kind children are checked first by name and then by attribute, in
                        // the same layout as the figure checks above.
                        for (int k = 0; k < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            SubelementsValidity = true;

                            // Kind names are compared ignoring case, so StbSecRect and STBSECRECT
                            // both count as known.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecRect", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecTriangle", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecThreeWay", true) == 0)
                                SubelementsValidity = false;
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecContinuous", true) == 0)
                                SubelementsValidity = false;

                            // An unknown bar node is reported with the same wording as any other
                            // unknown child, naming only the node.
                            if (SubelementsValidity)
                                recognitionResult(processState + "に認識できない子要素があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name + "]");

                            // Rect, Triangle and ThreeWay accept the same four names: pos,
                            // strength, D and count. A pitch attribute on any of them is reported,
                            // since only the Continuous block accepts it.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecRect", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "count", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            // Triangle accepts the same four names as Rect.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecTriangle", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "count", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            // ThreeWay accepts the same four names as Rect and Triangle.
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecThreeWay", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "count", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecContinuous", true) == 0)
                            {
                                for (int l = 0; l < StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    SubelementsValidity = true;

                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "count", true) == 0)
                                        SubelementsValidity = false;
                                    if (String.Compare(StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0)
                                        SubelementsValidity = false;

                                    if (SubelementsValidity)
                                        recognitionResult(processState + "に認識できない属性があります。[" + StbSecFoundation_RCNodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                        }
                    }
                }
            }



            // The last element already reported 100, and validation sends no progress, so this
            // call repeats 100 once validation has ended.
            pGauge(processState + " 読み込み", 100);
        }
    }
}
