/*
 * Reads pile product sections from an XML document into StbModel.StbSections.StbSecPilesProduct,
 * then reports any attribute or child element it does not recognise. ReadXml_SecPileProduct makes
 * two passes over the same node list returned by getElementsByTagName. The first pass builds one
 * section object per element, holding id, guid, name and a figure container with at most one
 * product object per product type, and appends it to the model. The second pass only walks the XML
 * again and calls add_Unknown for each name outside the allowed lists. Progress goes through
 * pGauge under the label in the shared desTag field, and the ReadUpLow field decides whether
 * element names are also matched regardless of case while reading.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;

    public partial class STBclass20
    {
        /// <summary>
        /// Nothing is returned; results end up in the model list and in add_Unknown messages.
        /// Reading finishes for every element before any check runs, so an unrecognised name never
        /// stops a section from being added; the section keeps whatever the recognised names
        /// supplied.
        /// </summary>
        private void ReadXml_SecPileProduct(XmlDocument xd)
        {
            // desTag is a shared field rather than a local, so the label set here is what every
            // pGauge call and every add_Unknown message below starts with; it has to be set before
            // the first pGauge call.
            desTag = "S杭断面(StbSecPileProduct)";
            //プログレスバー初期化
            pGauge(desTag + " 読み込み", 0);
            //子断面情報を含めて要素取得
            XmlNodeList HeadNode = getElementsByTagName(xd, "StbSecPileProduct");
            // With no matching elements the whole body is skipped: the section list is neither
            // created nor touched, and the closing pGauge call with 100 never happens, so the
            // gauge stays at the 0 set just above.
            if (0 < HeadNode.Count)
            {
                //モデルのSection要素がnullなら作成する
                if (StbModel.StbSections.StbSecPilesProduct == null)
                {
                    // The list is created only when missing; an existing list is appended to, so
                    // calling this method twice on the same model adds each section a second time
                    // rather than replacing the first set.
                    StbModel.StbSections.StbSecPilesProduct =
                      new List<StbModelClass.StbSectionsClass.StbSecPileProduct>();
                }
                // One section object per matched element, in the order the node list gives them;
                // the same index r drives the progress value.
                for (int r = 0; r < HeadNode.Count; r++)
                {
                    // Percentage of elements processed so far, computed in double and truncated by
                    // the int cast. Example with 3 elements: r=0 gives 1/3*100 = 33.33 → 33, r=1
                    // gives 66.67 → 66, r=2 gives 100. Using r + 1 rather than r is what lets the
                    // last element reach 100.
                    pGauge(desTag + " 読み込み", (int)(((double)(r + 1) / (double)HeadNode.Count) * 100));
                    //『杭断面』要素からオブジェクトを作成して格納する
                    StbModelClass.StbSectionsClass.StbSecPileProduct s
                        = new StbModelClass.StbSectionsClass.StbSecPileProduct()
                        {
                            id = GetAttributeID(HeadNode[r], "id"),
                            guid = GetAttributeString(HeadNode[r], "guid"),
                            name = GetAttributeString(HeadNode[r], "name")
                        };

                    //StbSecFigurePileProductClassをnewして初期化
                    for (int i = 0; i < HeadNode[r].ChildNodes.Count; i++)
                    {
                        // This pre-scan assigns an empty figure container when the section has a
                        // child with that exact name. The scan below assigns a new container again
                        // for the same child before filling it, so the container that ends up
                        // holding product data is the one from the second scan. A section without
                        // such a child gets no assignment from either loop.
                        if (HeadNode[r].ChildNodes[i].Name == "StbSecFigurePileProduct")
                        {
                            s.StbSecFigurePileProduct = new
                                StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass();
                        }
                        // When ReadUpLow is false, names are also compared after ToUpper, so a
                        // child written as stbSecFigurePileProduct or STBSECFIGUREPILEPRODUCT is
                        // accepted too. An exactly spelled name passes both tests, and the second
                        // assignment simply replaces the first with another empty container. When
                        // ReadUpLow is true, only the exact spelling counts.
                        if (!ReadUpLow && HeadNode[r].ChildNodes[i].Name.ToUpper() == "STBSECFIGUREPILEPRODUCT")
                        {
                            s.StbSecFigurePileProduct = new
                                StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass();
                        }
                    }

                    //StbModelSectionのChild要素を探索
                    for (int i = 0; i < HeadNode[r].ChildNodes.Count; i++)
                    {
                        //現在のノードの子ノードを格納
                        XmlNodeList n = null;
                        // findFigure merges the exact-name test and the case-folded test into one
                        // decision, so the reading code below is written once for both spellings.
                        bool findFigure = false;
                        // Exact, case-sensitive match; this is the only test in force when
                        // ReadUpLow is true.
                        if (HeadNode[r].ChildNodes[i].Name == "StbSecFigurePileProduct")
                        { findFigure = true; }
                        // Case-folded match, added only when ReadUpLow is false; either test alone
                        // is enough to set findFigure.
                        if (!ReadUpLow && HeadNode[r].ChildNodes[i].Name.ToUpper() == "STBSECFIGUREPILEPRODUCT")
                        { findFigure = true; }
                        if (findFigure)
                        {
                            // n holds the product elements directly inside the figure element;
                            // products are looked for among these direct children only, not
                            // deeper.
                            n = HeadNode[r].ChildNodes[i].ChildNodes;
                            // A fresh container per figure child: if one section element had two
                            // figure children, the second would replace the first container
                            // together with every product read into it, so only the products of
                            // the last figure child are kept.
                            s.StbSecFigurePileProduct = new
                                StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass();

                            //●子要素『StbSecFigurePileProduct』の子要素を走査
                            for (int j = 0; j < n.Count; j++)
                            {
                                // The eight flags are declared inside the loop so they start false
                                // for every product child; a flag set for one child cannot carry
                                // over to the next, and a child whose name matches none of them
                                // reads nothing.
                                bool addStbSecPileProduct_PHC = false;
                                bool addStbSecPileProduct_ST = false;
                                bool addStbSecPileProduct_SC = false;
                                bool addStbSecPileProduct_PRC = false;
                                bool addStbSecPileProduct_CPRC = false;
                                bool addStbSecPileProductNodular_PHC = false;
                                bool addStbSecPileProductNodular_PRC = false;
                                bool addStbSecPileProductNodular_CPRC = false;

                                // First classification uses the exact, case-sensitive element
                                // name, which is the only test applied when ReadUpLow is true.
                                switch (n[j].Name)
                                {
                                    case "StbSecPileProduct_PHC":
                                        addStbSecPileProduct_PHC = true;
                                        break;
                                    case "StbSecPileProduct_ST":
                                        addStbSecPileProduct_ST = true;
                                        break;
                                    case "StbSecPileProduct_SC":
                                        addStbSecPileProduct_SC = true;
                                        break;
                                    case "StbSecPileProduct_PRC":
                                        addStbSecPileProduct_PRC = true;
                                        break;
                                    case "StbSecPileProduct_CPRC":
                                        addStbSecPileProduct_CPRC = true;
                                        break;
                                    case "StbSecPileProductNodular_PHC":
                                        addStbSecPileProductNodular_PHC = true;
                                        break;
                                    case "StbSecPileProductNodular_PRC":
                                        addStbSecPileProductNodular_PRC = true;
                                        break;
                                    case "StbSecPileProductNodular_CPRC":
                                        addStbSecPileProductNodular_CPRC = true;
                                        break;
                                    // Names outside the eight product types fall through here with
                                    // every flag left false. That includes non-element nodes,
                                    // whose names begin with '#'.
                                    default:
                                        break;
                                }
                                //大文字小文字区別なしの場合
                                if (!ReadUpLow)
                                {
                                    // Second classification on the upper-cased name, run only when
                                    // ReadUpLow is false. Example: a child named
                                    // stbSecPileProduct_st becomes STBSECPILEPRODUCT_ST and sets
                                    // the ST flag. An exactly spelled name sets the same flag
                                    // again in both switches, which changes nothing; there is no
                                    // default branch, so unknown names still leave all flags
                                    // false.
                                    switch (n[j].Name.ToUpper())
                                    {
                                        case "STBSECPILEPRODUCT_PHC":
                                            addStbSecPileProduct_PHC = true;
                                            break;
                                        case "STBSECPILEPRODUCT_ST":
                                            addStbSecPileProduct_ST = true;
                                            break;
                                        case "STBSECPILEPRODUCT_SC":
                                            addStbSecPileProduct_SC = true;
                                            break;
                                        case "STBSECPILEPRODUCT_PRC":
                                            addStbSecPileProduct_PRC = true;
                                            break;
                                        case "STBSECPILEPRODUCT_CPRC":
                                            addStbSecPileProduct_CPRC = true;
                                            break;
                                        case "STBSECPILEPRODUCTNODULAR_PHC":
                                            addStbSecPileProductNodular_PHC = true;
                                            break;
                                        case "STBSECPILEPRODUCTNODULAR_PRC":
                                            addStbSecPileProductNodular_PRC = true;
                                            break;
                                        case "STBSECPILEPRODUCTNODULAR_CPRC":
                                            addStbSecPileProductNodular_CPRC = true;
                                            break;
                                    }
                                }
                                // The else-if chain reads at most one product per child node;
                                // since the eight names differ from one another even ignoring
                                // case, no child can set two flags. Each type has its own slot on
                                // the figure container, so one figure can hold one product of
                                // every type, and a second child of the same type overwrites the
                                // earlier object in that slot.
                                if (addStbSecPileProduct_PHC)
                                {
                                    // PHC product: attribute names map one to one onto fields.
                                    // id_order and N_PC go through GetAttributeID; length_pile, D,
                                    // t and D_PC go through GetAttributeNum; the company, code,
                                    // kind and the two strength grades stay strings. The PHC list
                                    // in the second pass mirrors these names, so adding a field
                                    // here means adding its name to that check as well.
                                    s.StbSecFigurePileProduct.StbSecPileProduct_PHC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProduct_PHCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D = GetAttributeNum(n[j], "D"),
                                            t = GetAttributeNum(n[j], "t"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                        };
                                }
                                else if (addStbSecPileProduct_ST)
                                {
                                    // ST differs from PHC by carrying two diameters and two
                                    // thicknesses, D1/D2 and t1/t2, in place of D and t; the PC
                                    // strand fields are read the same way as for PHC.
                                    s.StbSecFigurePileProduct.StbSecPileProduct_ST = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProduct_STClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D1 = GetAttributeNum(n[j], "D1"),
                                            D2 = GetAttributeNum(n[j], "D2"),
                                            t1 = GetAttributeNum(n[j], "t1"),
                                            t2 = GetAttributeNum(n[j], "t2"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                        };
                                }
                                else if (addStbSecPileProduct_SC)
                                {
                                    // SC has no PC strand fields. Instead it reads tc and ts as
                                    // two thicknesses, plus a second grade string, strength_pipe,
                                    // beside strength_concrete.
                                    s.StbSecFigurePileProduct.StbSecPileProduct_SC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProduct_SCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D = GetAttributeNum(n[j], "D"),
                                            tc = GetAttributeNum(n[j], "tc"),
                                            ts = GetAttributeNum(n[j], "ts"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            strength_pipe = GetAttributeString(n[j], "strength_pipe"),
                                        };
                                }
                                else if (addStbSecPileProduct_PRC)
                                {
                                    // PRC reads the PHC-style set with tc in place of t, plus
                                    // reinforcing bar fields: D_bar as a number, N_bar through
                                    // GetAttributeID and strength_bar as a string.
                                    s.StbSecFigurePileProduct.StbSecPileProduct_PRC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProduct_PRCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D = GetAttributeNum(n[j], "D"),
                                            tc = GetAttributeNum(n[j], "tc"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                            D_bar = GetAttributeNum(n[j], "D_bar"),
                                            N_bar = GetAttributeID(n[j], "N_bar"),
                                            strength_bar = GetAttributeString(n[j], "strength_bar"),
                                        };
                                }
                                else if (addStbSecPileProduct_CPRC)
                                {
                                    // CPRC reads exactly the same attribute names as PRC but
                                    // stores them in its own class and slot, so one section may
                                    // hold a PRC and a CPRC product at the same time.
                                    s.StbSecFigurePileProduct.StbSecPileProduct_CPRC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProduct_CPRCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D = GetAttributeNum(n[j], "D"),
                                            tc = GetAttributeNum(n[j], "tc"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                            D_bar = GetAttributeNum(n[j], "D_bar"),
                                            N_bar = GetAttributeID(n[j], "N_bar"),
                                            strength_bar = GetAttributeString(n[j], "strength_bar"),
                                        };
                                }
                                else if (addStbSecPileProductNodular_PHC)
                                {
                                    // Nodular PHC replaces the single D of plain PHC with the pair
                                    // D1 and D2 and keeps a single thickness t; the PC fields are
                                    // the same as for PHC.
                                    s.StbSecFigurePileProduct.StbSecPileProductNodular_PHC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProductNodular_PHCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D1 = GetAttributeNum(n[j], "D1"),
                                            D2 = GetAttributeNum(n[j], "D2"),
                                            t = GetAttributeNum(n[j], "t"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                        };
                                }
                                else if (addStbSecPileProductNodular_PRC)
                                {
                                    // Nodular PRC combines the D1/D2 pair of the nodular types
                                    // with the tc thickness and the PC and bar fields of PRC.
                                    s.StbSecFigurePileProduct.StbSecPileProductNodular_PRC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProductNodular_PRCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D1 = GetAttributeNum(n[j], "D1"),
                                            D2 = GetAttributeNum(n[j], "D2"),
                                            tc = GetAttributeNum(n[j], "tc"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                            D_bar = GetAttributeNum(n[j], "D_bar"),
                                            N_bar = GetAttributeID(n[j], "N_bar"),
                                            strength_bar = GetAttributeString(n[j], "strength_bar"),
                                        };
                                }
                                else if (addStbSecPileProductNodular_CPRC)
                                {
                                    // Nodular CPRC reads the same names as nodular PRC into a
                                    // separate slot. This last branch is reached only when the
                                    // seven flags tested above are all false.
                                    s.StbSecFigurePileProduct.StbSecPileProductNodular_CPRC = new
                                        StbModelClass.StbSectionsClass.StbSecPileProduct.StbSecFigurePileProductClass.StbSecPileProductNodular_CPRCClass()
                                        {
                                            id_order = GetAttributeID(n[j], "id_order"),
                                            product_company = GetAttributeString(n[j], "product_company"),
                                            product_code = GetAttributeString(n[j], "product_code"),
                                            length_pile = GetAttributeNum(n[j], "length_pile"),
                                            kind = GetAttributeString(n[j], "kind"),
                                            D1 = GetAttributeNum(n[j], "D1"),
                                            D2 = GetAttributeNum(n[j], "D2"),
                                            tc = GetAttributeNum(n[j], "tc"),
                                            strength_concrete = GetAttributeString(n[j], "strength_concrete"),
                                            D_PC = GetAttributeNum(n[j], "D_PC"),
                                            N_PC = GetAttributeID(n[j], "N_PC"),
                                            strength_PC = GetAttributeString(n[j], "strength_PC"),
                                            D_bar = GetAttributeNum(n[j], "D_bar"),
                                            N_bar = GetAttributeID(n[j], "N_bar"),
                                            strength_bar = GetAttributeString(n[j], "strength_bar"),
                                        };
                                }
                            }
                        }
                    }
                    // The section is appended whether or not a figure child was found or any
                    // product was read, so an element with only id, guid and name still yields an
                    // entry. No check for a repeated id is made here; two elements with the same
                    // id produce two entries.
                    StbModel.StbSections.StbSecPilesProduct.Add(s);
                }
                //ここまでで、StbModelに読み込んだ情報はStbSections.StbSecPilesProductに登録

                //属性や子要素のうち、知らないものはメッセージを出す
                for (int r = 0; r < HeadNode.Count; r++)
                {
                    // Second pass: it checks names only and writes nothing to the model. The three
                    // section attributes allowed here are exactly the three read in the first
                    // pass. string.Compare with ignoreCase set to true makes every test in this
                    // pass case-insensitive, whatever ReadUpLow is set to.
                    for (int i = 0; i < HeadNode[r].Attributes.Count; i++)
                    {
                        // findFlag starts true, meaning unknown, and any matching test clears it;
                        // if it is still true at the if below, the name matched none of the
                        // allowed ones.
                        bool findFlag = true;
                        // id, guid and name are the three attributes the reading loop passes to
                        // GetAttributeID and GetAttributeString for the section itself.
                        if (string.Compare(HeadNode[r].Attributes[i].Name, "id", true) == 0)
                        { findFlag = false; }
                        if (string.Compare(HeadNode[r].Attributes[i].Name, "guid", true) == 0)
                        { findFlag = false; }
                        if (string.Compare(HeadNode[r].Attributes[i].Name, "name", true) == 0)
                        { findFlag = false; }
                        if (findFlag)
                        {
                            // Only a message is added; the attribute stays unread and the section
                            // already appended is kept. Example: an attribute named color on a
                            // section gives the desTag label, the unrecognised-attribute text and
                            // then [color].
                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].Attributes[i].Name + "]");
                        }
                    }
                    // Child elements of the section: the figure element is the only one expected,
                    // so anything else is reported and not descended into.
                    for (int i = 0; i < HeadNode[r].ChildNodes.Count; i++)
                    {
                        bool findFlag = true;
                        // This comparison ignores case whatever ReadUpLow is set to, so a figure
                        // child counts as known here in any casing.
                        if (string.Compare(HeadNode[r].ChildNodes[i].Name, "StbSecFigurePileProduct", true) == 0)
                        { findFlag = false; }
                        if (findFlag)
                        {
                            add_Unknown(desTag + "に認識できない子要素があります。[" + HeadNode[r].ChildNodes[i].Name + "]");
                        }
                        // The same case-insensitive test is repeated, this time to decide whether
                        // to walk the product elements inside the figure child.
                        if (string.Compare(HeadNode[r].ChildNodes[i].Name, "StbSecFigurePileProduct", true) == 0)
                        {
                            for (int j = 0; j < HeadNode[r].ChildNodes[i].ChildNodes.Count; j++)
                            {
                                // findFlag is reused from the outer check and reset to true for
                                // each product child before the eight allowed names are tested.
                                findFlag = true;
                                // The eight names accepted here are the same eight the reading
                                // switch handles, compared here without regard to case.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_PHC", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_ST", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_SC", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_PRC", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_CPRC", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProductNodular_PHC", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProductNodular_PRC", true) == 0)
                                { findFlag = false; }
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProductNodular_CPRC", true) == 0)
                                { findFlag = false; }
                                if (findFlag)
                                {
                                    // Unrecognised product children get the same unknown-child
                                    // message as at section level. Their attributes are not
                                    // checked, because none of the per-type blocks below matches
                                    // their names.
                                    add_Unknown(desTag + "に認識できない子要素があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Name + "]");
                                }
                                //属性チェック
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_PHC", true) == 0)
                                {
                                    // Each per-type block re-tests the child's name and then walks
                                    // its attributes against that type's own allowed list, which
                                    // mirrors the fields read for that type in the first pass. The
                                    // blocks are independent ifs, but at most one can match a
                                    // given name.
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        // Reset for every attribute so a recognised attribute
                                        // cannot hide an unknown one that follows it.
                                        findFlag = true;
                                        // id_order, product_company, product_code and length_pile
                                        // start every type's allowed list, matching the four
                                        // fields every product class reads.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        // kind is accepted for PHC without a warning, and the PHC
                                        // reader above stores it.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        // D and t are the PHC dimensions; an ST-style D1 or t1 on
                                        // a PHC element is not in this list and is reported.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "t", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        // D_PC, N_PC and strength_PC complete the eleven PHC
                                        // names, so bar names such as D_bar on a PHC element are
                                        // reported.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            // Example: a PHC element carrying D, t and D_bar
                                            // produces one message, for D_bar only.
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // ST allows thirteen names: the common four, kind, the D1/D2 and
                                // t1/t2 pairs, strength_concrete and the three PC names, which are
                                // the same thirteen attributes the ST reader takes.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_ST", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        // A plain D or t on an ST element is not in this list and
                                        // is reported.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D1", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D2", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            // Same unknown-attribute message as for the other
                                            // types; the message names the attribute but not which
                                            // product type it sat on.
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // SC allows ten names: the common four, kind, D, tc, ts,
                                // strength_concrete and strength_pipe. The PC and bar names are
                                // reported here, since the SC reader has no such fields.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_SC", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0)
                                        { findFlag = false; }
                                        // tc and ts are both accepted for SC, whereas PRC and CPRC
                                        // below accept tc only.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "tc", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "ts", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_pipe", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // PRC allows fourteen names: the common four, kind, D, tc,
                                // strength_concrete, the three PC names and the three bar names.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_PRC", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "tc", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        // The bar names D_bar, N_bar and strength_bar are accepted
                                        // only for PRC, CPRC and their nodular forms; every other
                                        // type reports them.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_bar", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // CPRC uses the same fourteen-name list as PRC. The two lists are
                                // separate code, so each has to be kept in step with its own
                                // reader.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProduct_CPRC", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "tc", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_bar", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // Nodular PHC allows twelve names: the common four, kind, D1, D2,
                                // t, strength_concrete and the three PC names; a plain D here is
                                // reported.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProductNodular_PHC", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D1", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D2", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "t", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // Nodular PRC allows fifteen names: the common four, kind, D1, D2,
                                // tc, strength_concrete, the three PC names and the three bar
                                // names.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProductNodular_PRC", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D1", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D2", true) == 0)
                                        { findFlag = false; }
                                        // Nodular PRC and CPRC take tc while nodular PHC takes t,
                                        // so a t attribute on a nodular PRC element is reported.
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "tc", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_bar", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }

                                // Nodular CPRC uses the same fifteen-name list as nodular PRC,
                                // kept as its own block like the plain PRC and CPRC pair.
                                if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Name, "StbSecPileProductNodular_CPRC", true) == 0)
                                {
                                    for (int k = 0; k < HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes.Count; k++)
                                    {
                                        findFlag = true;
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "id_order", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "length_pile", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "kind", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D1", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D2", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "tc", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_concrete", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_PC", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "N_bar", true) == 0)
                                        { findFlag = false; }
                                        if (string.Compare(HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength_bar", true) == 0)
                                        { findFlag = false; }
                                        if (findFlag)
                                        {
                                            add_Unknown(desTag + "に認識できない属性があります。[" + HeadNode[r].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                        }
                                    }
                                }
                            }

                        }
                    }
                }
                // Reached only when at least one element was found. The reading loop already
                // showed 100 for its last element, so this call sets the same value again once the
                // checks are done.
                pGauge(desTag + " 読み込み", 100);
            }

        }
    }
