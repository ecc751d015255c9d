/*
 * Reads every StbSecSlab_Precast element of an XML document and appends each one to
 * StbModel.StbSections.StbSecSlabs_Precast as a new StbSecSlab_Precast object, calling Readhanei
 * with a percentage as it goes. For each element it copies the scalar attributes, then makes two
 * passes over the child nodes. The first pass creates the StbSecBar_Arrangement and
 * StbSecSlab_Product holders, and the second fills them, so children may appear in any order. Bar
 * entries go into fixed-size arrays, with the slot chosen from the upper-cased pos attribute. Once
 * every section is added, a separate pass walks the same elements again and reports each attribute
 * or child name outside its accepted list through Disp認識できない属性.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass14
{
    /// <summary>
    /// When false, the parsing passes also match element names after ToUpper, so stbsecslab_product
    /// is accepted as well as StbSecSlab_Product; when true, only the exact spelling matches. The
    /// unrecognized-name checks at the end ignore case either way.
    /// </summary>
    public bool readUpLow;
    /// <summary>
    /// Target model. Read_StbSecSlab_Precast dereferences StbModel.StbSections without a null
    /// check, so both must be set before it runs.
    /// </summary>
    public StbModelClass StbModel;
    /// <summary>
    /// Caption for the section type, set at the start of Read_StbSecSlab_Precast and put in front
    /// of every progress call and unrecognized-name message it makes.
    /// </summary>
    string loadTitle;
    /// <summary>
    /// Parses the precast slab sections of doc into the model; if the document has none, the only
    /// effect is the first progress call.
    /// </summary>
    void Read_StbSecSlab_Precast(XmlDocument doc)
    {
        loadTitle = "既成スラブ断面(StbSecSlab_Precast)";
        // Progress starts at 0 before the element search, so the caption is shown even when
        // nothing is found and the rest is skipped.
        Readhanei(loadTitle + " 読み込み", 0);

        //■■■■■StbSections//StbSecSlab_Precast■■■■■■
        XmlNodeList nodesStbSecSlab_Precast = getElementsByTagName(doc, "StbSecSlab_Precast");

        // With no matching elements the list is left as it was, which may be null, and the final
        // 100 progress call is not made.
        if (nodesStbSecSlab_Precast.Count > 0)
        {
            // The list is created only when it is absent, so a second call appends to the sections
            // already read instead of replacing them.
            if (StbModel.StbSections.StbSecSlabs_Precast == null)
                StbModel.StbSections.StbSecSlabs_Precast =
                    new List<StbModelClass.StbSectionsClass.StbSecSlab_Precast>();

            for (int i = 0; i < nodesStbSecSlab_Precast.Count; i++)
            {
                // The percentage is (i + 1) / Count * 100, truncated by the int cast. With 3
                // elements the calls pass 33, 66 and 100, and the last element always gives
                // exactly 100 because n / n is 1.0.
                Readhanei(loadTitle + " 読み込み", (int)(((double)(i + 1) / (double)nodesStbSecSlab_Precast.Count) * 100));

                // A fresh section object for each element; its StbSecBar_Arrangement and
                // StbSecSlab_Product are assigned below only if a matching child exists.
                StbModelClass.StbSectionsClass.StbSecSlab_Precast son =
                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast();

                //id
                son.id = XmlAttInt(nodesStbSecSlab_Precast[i], "id");

                //guid
                son.guid = XmlAttStr(nodesStbSecSlab_Precast[i], "guid");

                //name
                son.name = XmlAttStr(nodesStbSecSlab_Precast[i], "name");

                //precast_type
                son.precast_type = XmlAttStr(nodesStbSecSlab_Precast[i], "precast_type");

                //strength_concrete
                son.strength_concrete = XmlAttStr(nodesStbSecSlab_Precast[i], "strength_concrete");

                //depth_concrete
                son.depth_concrete = XmlAttDbl(nodesStbSecSlab_Precast[i], "depth_concrete");

                //depth_cover_top
                son.depth_cover_top = XmlAttDbl(nodesStbSecSlab_Precast[i], "depth_cover_top");

                //子要素の個数を確認し、メモリを作る
                for (int i2 = 0; i2 < nodesStbSecSlab_Precast[i].ChildNodes.Count; i2++)
                {
                    // First pass: this classifies each child and creates its holder so the second
                    // pass can write into it whichever child comes first. A repeated child of the
                    // same kind replaces the holder made for the earlier one, so only one holder
                    // of each kind remains.
                    bool chf_1 = false;
                    bool chf_2 = false;
                    // An exact-case match comes first. The upper-case switch below adds
                    // case-insensitive matching only when readUpLow is false, and a hit in either
                    // switch sets the same flag.
                    switch (nodesStbSecSlab_Precast[i].ChildNodes[i2].Name)
                    {
                        case "StbSecBar_Arrangement":
                            chf_1 = true;
                            break;
                        case "StbSecSlab_Product":
                            chf_2 = true;
                            break;
                    }
                    if (!readUpLow)
                    {
                        switch (nodesStbSecSlab_Precast[i].ChildNodes[i2].Name.ToUpper())
                        {
                            case "STBSECBAR_ARRANGEMENT":
                                chf_1 = true;
                                break;
                            case "STBSECSLAB_PRODUCT":
                                chf_2 = true;
                                break;
                        }
                    }
                    // The holders must exist before the second pass, which writes the bar arrays
                    // and product fields through these references.
                    if (chf_1)
                    {
                        son.StbSecBar_Arrangement =
                            new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass();
                    }
                    if (chf_2)
                    {
                        son.StbSecSlab_Product =
                            new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecSlab_ProductClass();
                    }
                }

                //順不同なので、ちょっと見にくいですが、こんなコードにしました。
                for (int i2 = 0; i2 < nodesStbSecSlab_Precast[i].ChildNodes.Count; i2++)
                {
                    // Second pass: the flags are worked out again for each child by the same exact
                    // and upper-case rules as the first pass, so every child given a holder there
                    // is the child filled here.
                    XmlNodeList nodsSB = null;
                    XmlNode nodSlP = null;

                    bool chf_a = false;
                    bool chf_b = false;
                    bool chf_c = false;
                    bool chf_1 = false;
                    bool chf_2 = false;
                    switch (nodesStbSecSlab_Precast[i].ChildNodes[i2].Name)
                    {
                        case "StbSecBar_Arrangement":
                            chf_1 = true;
                            break;
                        case "StbSecSlab_Product":
                            chf_2 = true;
                            break;
                    }
                    if (!readUpLow)
                    {
                        switch (nodesStbSecSlab_Precast[i].ChildNodes[i2].Name.ToUpper())
                        {
                            case "STBSECBAR_ARRANGEMENT":
                                chf_1 = true;
                                break;
                            case "STBSECSLAB_PRODUCT":
                                chf_2 = true;
                                break;
                        }
                    }
                    if (chf_1)
                    {
                        //StbSecBar_Arrangement

                        //子要素の種類を判定
                        nodsSB = nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes;
                        // Inner allocation loop over the arrangement's children. It creates the
                        // array for each recognized layout and records its kind in
                        // StbSecBar_ArrangementType: 1 standard, 2 two-way, 3 one-way. If several
                        // layouts appear, the type number is the last one seen, and each layout
                        // seen keeps its own array.
                        for (int i3 = 0; i3 < nodsSB.Count; i3++)
                        {
                            // The flags are cleared for every grandchild because one set serves
                            // all iterations of this loop.
                            chf_a = false;
                            chf_b = false;
                            chf_c = false;
                            switch (nodsSB[i3].Name)
                            {
                                case "StbSecStandard_Slab":
                                    chf_a = true;
                                    break;
                                case "StbSec2Way_Slab":
                                    chf_b = true;
                                    break;
                                case "StbSec1Way_Slab":
                                    chf_c = true;
                                    break;
                            }
                            if (!readUpLow)
                            {
                                switch (nodsSB[i3].Name.ToUpper())
                                {
                                    case "STBSECSTANDARD_SLAB":
                                        chf_a = true;
                                        break;
                                    case "STBSEC2WAY_SLAB":
                                        chf_b = true;
                                        break;
                                    case "STBSEC1WAY_SLAB":
                                        chf_c = true;
                                        break;
                                }
                            }
                            // Twelve slots, one for each standard pos name mapped in the filling
                            // loop, indices 0 to 11.
                            if (chf_a)
                            {
                                son.StbSecBar_Arrangement.StbSecBar_ArrangementType = 1;
                                son.StbSecBar_Arrangement.StbSecStandard_Slab =
                                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class[12];
                            }
                            // Four slots, one for each two-way pos name.
                            if (chf_b)
                            {
                                son.StbSecBar_Arrangement.StbSecBar_ArrangementType = 2;
                                son.StbSecBar_Arrangement.StbSec2Way_Slab =
                                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec2Way_Slab_Class[4];
                            }
                            // Five slots, one for each one-way pos name, indices 0 to 4.
                            if (chf_c)
                            {
                                son.StbSecBar_Arrangement.StbSecBar_ArrangementType = 3;
                                son.StbSecBar_Arrangement.StbSec1Way_Slab =
                                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class[5];
                            }
                        }

                        // Inner filling loop: each bar child is stored in the array allocated
                        // above. Keeping allocation in its own earlier loop stops a later sibling
                        // of the same layout from creating a new array and dropping entries
                        // already stored.
                        for (int i3 = 0; i3 < nodsSB.Count; i3++)
                        {
                            //pos
                            string strWork = "";
                            // intPos starts at 0 for every child, so a pos value that matches none
                            // of the names below is stored in slot 0.
                            int intPos = 0;

                            // pos is upper-cased before the comparisons, so pos matching ignores
                            // case whatever readUpLow is, and the stored pos is the upper-case
                            // form.
                            strWork = XmlAttStr(nodsSB[i3], "pos").ToUpper();

                            chf_a = false;
                            chf_b = false;
                            chf_c = false;
                            switch (nodsSB[i3].Name)
                            {
                                case "StbSecStandard_Slab":
                                    chf_a = true;
                                    break;
                                case "StbSec2Way_Slab":
                                    chf_b = true;
                                    break;
                                case "StbSec1Way_Slab":
                                    chf_c = true;
                                    break;
                            }
                            if (!readUpLow)
                            {
                                switch (nodsSB[i3].Name.ToUpper())
                                {
                                    case "STBSECSTANDARD_SLAB":
                                        chf_a = true;
                                        break;
                                    case "STBSEC2WAY_SLAB":
                                        chf_b = true;
                                        break;
                                    case "STBSEC1WAY_SLAB":
                                        chf_c = true;
                                        break;
                                }
                            }
                            if (chf_a)
                            {
                                // Slot layout: the short direction takes 0-5 and the long
                                // direction 6-11, each in the order top column, top mid end, top
                                // mid center, bottom column, bottom mid end, bottom mid center.
                                // For example, LONG_BOTTOM_MID_END gives 6 + 4 = 10.
                                if (strWork == "SHORT_TOP_COLUMN") intPos = 0;
                                if (strWork == "SHORT_TOP_MID_END") intPos = 1;
                                if (strWork == "SHORT_TOP_MID_CENTER") intPos = 2;
                                if (strWork == "SHORT_BOTTOM_COLUMN") intPos = 3;
                                if (strWork == "SHORT_BOTTOM_MID_END") intPos = 4;
                                if (strWork == "SHORT_BOTTOM_MID_CENTER") intPos = 5;
                                if (strWork == "LONG_TOP_COLUMN") intPos = 6;
                                if (strWork == "LONG_TOP_MID_END") intPos = 7;
                                if (strWork == "LONG_TOP_MID_CENTER") intPos = 8;
                                if (strWork == "LONG_BOTTOM_COLUMN") intPos = 9;
                                if (strWork == "LONG_BOTTOM_MID_END") intPos = 10;
                                if (strWork == "LONG_BOTTOM_MID_CENTER") intPos = 11;
                                // A later child with the same pos replaces the entry already in
                                // that slot.
                                son.StbSecBar_Arrangement.StbSecStandard_Slab[intPos] =
                                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class();

                                // The stored pos is the upper-cased text, not the attribute as
                                // written.
                                son.StbSecBar_Arrangement.StbSecStandard_Slab[intPos].pos = strWork;
                                son.StbSecBar_Arrangement.StbSecStandard_Slab[intPos].strength = XmlAttStr(nodsSB[i3], "strength");
                                son.StbSecBar_Arrangement.StbSecStandard_Slab[intPos].D = XmlAttStr(nodsSB[i3], "D");
                                son.StbSecBar_Arrangement.StbSecStandard_Slab[intPos].pitch = XmlAttDbl(nodsSB[i3], "pitch");
                            }
                            if (chf_b)
                            {
                                // Short-direction bars take slots 0-1 and long-direction bars take
                                // 2-3, top before bottom in each pair.
                                if (strWork == "SHORT_TOP") intPos = 0;
                                if (strWork == "SHORT_BOTTOM") intPos = 1;
                                if (strWork == "LONG_TOP") intPos = 2;
                                if (strWork == "LONG_BOTTOM") intPos = 3;
                                // As with the standard layout, a repeated pos overwrites its slot
                                // and an unmatched pos falls into slot 0.
                                son.StbSecBar_Arrangement.StbSec2Way_Slab[intPos] =
                                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec2Way_Slab_Class();

                                son.StbSecBar_Arrangement.StbSec2Way_Slab[intPos].pos = strWork;
                                son.StbSecBar_Arrangement.StbSec2Way_Slab[intPos].strength = XmlAttStr(nodsSB[i3], "strength");
                                son.StbSecBar_Arrangement.StbSec2Way_Slab[intPos].D = XmlAttStr(nodsSB[i3], "D");
                                son.StbSecBar_Arrangement.StbSec2Way_Slab[intPos].pitch = XmlAttDbl(nodsSB[i3], "pitch");
                            }
                            if (chf_c)
                            {
                                // Main bars take slots 0-1, transverse bars 2-3 and REFRACTORY
                                // slot 4. A pos reaches its slot only if, once upper-cased, it is
                                // spelled exactly as written here.
                                if (strWork == "MAIN_TOP") intPos = 0;
                                if (strWork == "MAIN_BOTTOM") intPos = 1;
                                if (strWork == "TRANSVERS_TOP") intPos = 2;
                                if (strWork == "TRANSVERS_BOTTOM") intPos = 3;
                                if (strWork == "REFRACTORY") intPos = 4;
                                son.StbSecBar_Arrangement.StbSec1Way_Slab[intPos] =
                                    new StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class();

                                son.StbSecBar_Arrangement.StbSec1Way_Slab[intPos].pos = strWork;
                                son.StbSecBar_Arrangement.StbSec1Way_Slab[intPos].strength = XmlAttStr(nodsSB[i3], "strength");
                                son.StbSecBar_Arrangement.StbSec1Way_Slab[intPos].D = XmlAttStr(nodsSB[i3], "D");
                                son.StbSecBar_Arrangement.StbSec1Way_Slab[intPos].pitch = XmlAttDbl(nodsSB[i3], "pitch");
                            }
                        }
                    }

                    // StbSecSlab_Product was allocated in the first pass, so it can be written
                    // here; a second product child overwrites these four values.
                    if (chf_2)
                    {
                        //StbSecSlab_Product
                        nodSlP = nodesStbSecSlab_Precast[i].ChildNodes[i2];

                        //product_company
                        son.StbSecSlab_Product.product_company = XmlAttStr(nodSlP, "product_company");

                        //product_code
                        son.StbSecSlab_Product.product_code = XmlAttStr(nodSlP, "product_code");

                        //product_name
                        son.StbSecSlab_Product.product_name = XmlAttStr(nodSlP, "product_name");

                        //depth
                        son.StbSecSlab_Product.depth = XmlAttDbl(nodSlP, "depth");
                    }
                }
                // The section is added even when it has no recognized children, and in that case
                // its holders are not assigned.
                StbModel.StbSections.StbSecSlabs_Precast.Add(son);
            }
            //未認識属性読み込みと、未認識子要素読み込みメッセージ出力処理。
            for (int i = 0; i < nodesStbSecSlab_Precast.Count; i++)
            {
                // Validation pass, run only after every section is in the model; it sends messages
                // and changes nothing. Each attribute name is compared case-insensitively, via
                // string.Compare with ignoreCase true, against the accepted names.
                for (int i2 = 0; i2 < nodesStbSecSlab_Precast[i].Attributes.Count; i2++)
                {
                    // chf starts true and any match clears it, so a name is reported only when it
                    // equals none of the names listed.
                    bool chf = true;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "id", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "guid", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "name", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "product_type", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "strength_concrete", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "depth_concrete", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "depth_cover_top", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].Attributes[i2].Name, "depth_cover_bottom", true) == 0)
                        chf = false;
                    if (chf)
                        Disp認識できない属性(loadTitle + "に認識できない属性があります。[" + nodesStbSecSlab_Precast[i].Attributes[i2].Name + "]");
                }
                // Child names are checked the same way, with one message per unmatched child, and
                // the deeper checks below run only for children whose names match one of the two
                // compared here.
                for (int i2 = 0; i2 < nodesStbSecSlab_Precast[i].ChildNodes.Count; i2++)
                {
                    bool chf = true;
                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Name, "StbSecBar_Arrangement", true) == 0)
                        chf = false;
                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Name, "StbSecPrecast_Product", true) == 0)
                        chf = false;
                    if (chf)
                        Disp認識できない属性(loadTitle + "に認識できない子要素があります。[" + nodesStbSecSlab_Precast[i].ChildNodes[i2].Name + "]");

                    // Arrangement children are checked one level deeper: first each layout
                    // element's name, then its attributes.
                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Name, "StbSecBar_Arrangement", true) == 0)
                    {
                        for (int i3 = 0; i3 < nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes.Count; i3++)
                        {
                            chf = true;
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name, "StbSecStandard_Slab", true) == 0)
                                chf = false;
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name, "StbSec2Way_Slab", true) == 0)
                                chf = false;
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name, "StbSec1Way_Slab", true) == 0)
                                chf = false;
                            if (chf)
                                Disp認識できない属性(loadTitle + "に認識できない子要素があります。[" + nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name + "]");

                            // Standard-layout bars accept pos, strength, D and pitch; any other
                            // attribute gives one message.
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name, "StbSecStandard_Slab", true) == 0)
                            {
                                for (int i4 = 0; i4 < nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes.Count; i4++)
                                {
                                    chf = true;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "pos", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "strength", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "D", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "pitch", true) == 0)
                                        chf = false;
                                    if (chf)
                                        Disp認識できない属性(loadTitle + "に認識できない属性があります。[" + nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name + "]");
                                }
                            }

                            // Two-way bars accept the same four attribute names as the standard
                            // layout.
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name, "StbSec2Way_Slab", true) == 0)
                            {
                                for (int i4 = 0; i4 < nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes.Count; i4++)
                                {
                                    chf = true;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "pos", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "strength", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "D", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "pitch", true) == 0)
                                        chf = false;
                                    if (chf)
                                        Disp認識できない属性(loadTitle + "に認識できない属性があります。[" + nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name + "]");
                                }
                            }
                            // One-way bars accept the same four attribute names as well.
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Name, "StbSec1Way_Slab", true) == 0)
                            {
                                for (int i4 = 0; i4 < nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes.Count; i4++)
                                {
                                    chf = true;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "pos", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "strength", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "D", true) == 0)
                                        chf = false;
                                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name, "pitch", true) == 0)
                                        chf = false;
                                    if (chf)
                                        Disp認識できない属性(loadTitle + "に認識できない属性があります。[" + nodesStbSecSlab_Precast[i].ChildNodes[i2].ChildNodes[i3].Attributes[i4].Name + "]");
                                }
                            }
                        }
                    }
                    // Product attributes are checked only for a child whose name equals, ignoring
                    // case, the one compared here.
                    if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Name, "StbSecPrecast_Product", true) == 0)
                    {
                        for (int i3 = 0; i3 < nodesStbSecSlab_Precast[i].ChildNodes[i2].Attributes.Count; i3++)
                        {
                            chf = true;
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Attributes[i3].Name, "product_company", true) == 0)
                                chf = false;
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Attributes[i3].Name, "product_code", true) == 0)
                                chf = false;
                            if (string.Compare(nodesStbSecSlab_Precast[i].ChildNodes[i2].Attributes[i3].Name, "Precast_depth", true) == 0)
                                chf = false;
                            if (chf)
                                Disp認識できない属性(loadTitle + "に認識できない属性があります。[" + nodesStbSecSlab_Precast[i].ChildNodes[i2].Attributes[i3].Name + "]");
                        }
                    }
                }
            }
            // The final 100 is sent only after the validation pass has finished for all elements.
            Readhanei(loadTitle + " 読み込み", 100);
        }
    }
}
