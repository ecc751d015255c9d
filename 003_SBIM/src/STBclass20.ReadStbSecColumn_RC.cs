/*
 * Builds one section object for each StbSecColumn_RC element in a loaded XML document and appends
 * it to the shared StbModel.StbSections.StbSecColumns_RC list. Each element's attributes, its
 * shape child and its bar-layout children become typed fields on that object. Reading runs in
 * nested passes: one pass creates the container objects and a later pass fills them, so a filling
 * step finds its container already made whatever order the children come in. Names are matched
 * exactly, and matched again in upper case when the ReadUpLow field is false. Once every element
 * is read, a separate sweep reports each attribute or child name outside the accepted lists
 * through add_Unknown, while pGauge receives progress steps labelled with elmName.
 */
using System;
using System.Collections.Generic;
using System.IO.Compression;
using System.Xml;
using System.Windows.Forms;

/// <summary>
/// STBのクラス
/// </summary>
public partial class STBclass20
{
#region  "StbSecColumn_RCタグの処理"

        /// <summary>
        /// Reads every StbSecColumn_RC element into StbModel.StbSections.StbSecColumns_RC, one item
        /// per element, then makes a second sweep over the same elements to warn about names it
        /// does not know. Reading and warning are kept apart, so an unknown attribute or child
        /// never stops a column from being read.
        /// </summary>
        private void ReadStbSecColumn_RC(System.Xml.XmlDocument xmlDoc)
        {
            // 柱(RC) ------------------------------

            elmName = "RC柱断面(StbSecColumn_RC)";
            // elmName holds the label used both for the gauge text and for every unknown-name
            // message below, so it has to be set before this first call. The gauge starts at 0
            // before the lookup, so the label shows even when the document holds no
            // StbSecColumn_RC elements. In that case this 0 step is the only progress step sent.
            pGauge(elmName + " 読み込み", 0);

            // StbSecColumn_RC
            System.Xml.XmlNodeList nodes;
            // The matched elements come back as one XmlNodeList that every loop below indexes by
            // position. nodes[i] in the reading loop and nodes[i] in the warning sweep are the
            // same element, so the messages for an element follow the same order in which its item
            // was appended to the list.
            nodes = getElementsByTagName(xmlDoc, "StbSecColumn_RC");

            // With no StbSecColumn_RC elements, nothing below runs: the list stays as it was and
            // the closing 100% step is not sent.
            if (nodes.Count > 0)
            {
                // StbSecColumn_RCのインスタンス
                if (StbModel.StbSections.StbSecColumns_RC == null)
                {
                    // The list is created only when it is still null, so a later call adds to the
                    // columns already there instead of replacing them.
                    StbModel.StbSections.StbSecColumns_RC = new System.Collections.Generic.List<StbModelClass.StbSectionsClass.StbSecColumn_RC>();
                }

                // StbSecColumn_RC 個々の要素
                for (int i = 0; i < nodes.Count; i++)
                {
                    // Percent of elements done, cut down to a whole number. With 3 elements the
                    // steps are 33, 66 and 100, because (int)(1/3.0*100) is 33.
                    pGauge(elmName + " 読み込み", (int)((i + 1) / (double)nodes.Count * 100));

                    // add
                    var item = new StbModelClass.StbSectionsClass.StbSecColumn_RC();
                    // The id is read through a different helper from the text attributes beside
                    // it, so it is kept as a separate kind of value.
                    item.id = getNodeAttributeInt(nodes[i], "id");
                    // guid, name, floor, kind_column and strength_concrete are stored as the text
                    // the string helper returns, with no conversion here, so a floor written as a
                    // number still stays text. These five, plus id, are also the complete list of
                    // attribute names the warning sweep accepts on this element.
                    item.guid = getNodeAttributeString(nodes[i], "guid");
                    item.name = getNodeAttributeString(nodes[i], "name");
                    item.floor = getNodeAttributeString(nodes[i], "floor");
                    item.kind_column = getNodeAttributeString(nodes[i], "kind_column");
                    item.strength_concrete = getNodeAttributeString(nodes[i], "strength_concrete");

                    // 子タグの存在を確認
                    for (int j = 0; j < nodes[i].ChildNodes.Count; j++)
                    {
                        // First pass over the children: it only creates the StbSecFigureColumn_RC
                        // and StbSecBarArrangementColumn_RC containers. The second pass writes
                        // into these objects, so they must exist before any values are filled in.
                        switch (nodes[i].ChildNodes[j].Name)
                        {
                            // Matching in this switch is ordinal and case-sensitive, as a C#
                            // string switch always is. So only the exact spellings create a
                            // container, and any other child node, including a comment, falls
                            // through with no effect.
                            case "StbSecFigureColumn_RC":
                                // A second StbSecFigureColumn_RC child under the same column
                                // replaces this object with a fresh empty one. Nothing has been
                                // written into it yet during this pass, so no data is lost, and
                                // the filling pass later writes both children's shapes into
                                // whichever object remains.
                                item.StbSecFigureColumn_RC = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureColumn_RCClass();
                                break;
                            case "StbSecBarArrangementColumn_RC":
                                // The filling pass writes the arrangement attributes straight
                                // through item.StbSecBarArrangementColumn_RC with no null test of
                                // its own. That pass therefore depends on the object being created
                                // here, before any of its fields are set.
                                item.StbSecBarArrangementColumn_RC = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass();
                                break;
                        }

                        // When ReadUpLow is false, names are matched a second time in upper case.
                        // A name such as "stbsecfigurecolumn_rc" is then accepted too. The
                        // exact-case switch above applies in both modes.
                        if (ReadUpLow == false)
                        {
                            // ToUpper turns the child name into upper case before matching, which
                            // is why these case labels are written in upper case. An exact-case
                            // name matches both switches when ReadUpLow is false, so the container
                            // is created twice in a row and the second empty object replaces the
                            // first, with no data involved.
                            switch (nodes[i].ChildNodes[j].Name.ToUpper())
                            {
                                case "STBSECFIGURECOLUMN_RC":
                                    item.StbSecFigureColumn_RC = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureColumn_RCClass();
                                    break;
                                case "STBSECBARARRANGEMENTCOLUMN_RC":
                                    item.StbSecBarArrangementColumn_RC = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass();
                                    break;
                            }
                        }
                    }

                    // StbSecColumn_RCの子要素
                    for (int j = 0; j < nodes[i].ChildNodes.Count; j++)
                    {
                        // childNodes is set only in the branch that matches this child, so it is
                        // read only after one of the flags below is true.
                        System.Xml.XmlNodeList childNodes = null;

                        // The flags are reset for every child. A child that matches neither name
                        // is skipped here and left to the warning sweep.
                        bool kStbSecFigureColumn_RC = false;
                        bool kStbSecBarArrangementColumn_RC = false;

                        // Second pass over the same children. It fills the containers the first
                        // pass created for this item.
                        switch (nodes[i].ChildNodes[j].Name)
                        {
                            // Unlike the first pass, these switches only set flags. When the exact
                            // and the upper-case match both hit the same name, the same flag is
                            // set twice, which has no side effect because the flags only choose a
                            // branch further down.
                            case "StbSecFigureColumn_RC":
                                kStbSecFigureColumn_RC = true;
                                break;
                            case "StbSecBarArrangementColumn_RC":
                                kStbSecBarArrangementColumn_RC = true;
                                break;
                        }

                        // With ReadUpLow true, this block is skipped. A child written as
                        // stbsecfigurecolumn_rc then leaves both flags false, and its shape data
                        // is not read by this pass.
                        if (ReadUpLow == false)
                        {
                            switch (nodes[i].ChildNodes[j].Name.ToUpper())
                            {
                                case "STBSECFIGURECOLUMN_RC":
                                    kStbSecFigureColumn_RC = true;
                                    break;
                                case "STBSECBARARRANGEMENTCOLUMN_RC":
                                    kStbSecBarArrangementColumn_RC = true;
                                    break;
                            }
                        }

                        // The two branches below write into the item's container fields, which the
                        // first pass built from this same child name. A child therefore reaches a
                        // branch only when its container already exists. Each name can raise at
                        // most one flag, so the else-if never hides a second match.
                        if (kStbSecFigureColumn_RC)
                        {
                            // The shape element's own children hold the shape. Each Rect or Circle
                            // found builds a new object and replaces any earlier one of the same
                            // kind, so when a kind appears more than once, the last one counts.
                            childNodes = nodes[i].ChildNodes[j].ChildNodes;

                            // q walks the shape element's own children in document order. A node
                            // whose name matches neither shape name sets no flag and is passed
                            // over silently here. The warning sweep is where it gets reported.
                            for (int q = 0; q < childNodes.Count; q++)
                            {
                                // Both shape flags are declared inside the loop, so each child of
                                // the shape element starts with both set to false. A flag raised
                                // for one child cannot carry over into the next.
                                bool kStbSecColumn_RC_Rect = false;
                                bool kStbSecColumn_RC_Circle = false;

                                switch (childNodes[q].Name)
                                {
                                    case "StbSecColumn_RC_Rect":
                                        kStbSecColumn_RC_Rect = true;
                                        break;
                                    case "StbSecColumn_RC_Circle":
                                        kStbSecColumn_RC_Circle = true;
                                        break;
                                }

                                if (ReadUpLow == false)
                                {
                                    switch (childNodes[q].Name.ToUpper())
                                    {
                                        case "STBSECCOLUMN_RC_RECT":
                                            kStbSecColumn_RC_Rect = true;
                                            break;
                                        case "STBSECCOLUMN_RC_CIRCLE":
                                            kStbSecColumn_RC_Circle = true;
                                            break;
                                    }
                                }

                                // Rect is checked before Circle. Only one flag can be set for a
                                // given name, so the order does not change which branch runs.
                                if (kStbSecColumn_RC_Rect)
                                {
                                    // The Rect object hangs from item.StbSecFigureColumn_RC, the
                                    // container created in the first pass. The Rect and Circle
                                    // fields are set independently, and neither branch clears the
                                    // other, so a shape element holding one of each ends with both
                                    // filled.
                                    item.StbSecFigureColumn_RC.StbSecColumn_RC_Rect = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureColumn_RCClass.StbSecColumn_RC_RectClass();

                                    // Width attributes are read through getNodeAttributeDouble, the same helper used
                                    // for the bar-arrangement measurements.
                                    item.StbSecFigureColumn_RC.StbSecColumn_RC_Rect.width_X = getNodeAttributeDouble(childNodes[q], "width_X");
                                    // width_X and width_Y are read from the shape child itself,
                                    // childNodes[q], and not from the enclosing
                                    // StbSecFigureColumn_RC element, which has no attributes of
                                    // its own in the accepted lists.
                                    item.StbSecFigureColumn_RC.StbSecColumn_RC_Rect.width_Y = getNodeAttributeDouble(childNodes[q], "width_Y");
                                }
                                else if (kStbSecColumn_RC_Circle)
                                {
                                    // A Circle child builds its object even if a Rect was already
                                    // set for this column. D is the only value the circle carries,
                                    // and it is read with the same double helper as the rectangle
                                    // widths.
                                    item.StbSecFigureColumn_RC.StbSecColumn_RC_Circle = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureColumn_RCClass.StbSecColumn_RC_CircleClass();

                                    item.StbSecFigureColumn_RC.StbSecColumn_RC_Circle.D = getNodeAttributeDouble(childNodes[q], "D");
                                }
                            }
                        }
                        else if (kStbSecBarArrangementColumn_RC)
                        {
                            // These children of the arrangement element are walked twice below:
                            // the first time to create the containers, the second time to fill
                            // them.
                            childNodes = nodes[i].ChildNodes[j].ChildNodes;

                            // StbSecBarArrangementColumn_RC
                            item.StbSecBarArrangementColumn_RC.center_end_X = getNodeAttributeDouble(nodes[i].ChildNodes[j], "center_end_X");
                            // These measurement attributes are all read from the arrangement
                            // element, nodes[i].ChildNodes[j], and not from its children held in
                            // childNodes. Each read writes a different field, so the order of the
                            // reads has no effect on the result.
                            item.StbSecBarArrangementColumn_RC.center_end_Y = getNodeAttributeDouble(nodes[i].ChildNodes[j], "center_end_Y");
                            item.StbSecBarArrangementColumn_RC.center_interval = getNodeAttributeDouble(nodes[i].ChildNodes[j], "center_interval");
                            item.StbSecBarArrangementColumn_RC.center_start_X = getNodeAttributeDouble(nodes[i].ChildNodes[j], "center_start_X");
                            item.StbSecBarArrangementColumn_RC.center_start_Y = getNodeAttributeDouble(nodes[i].ChildNodes[j], "center_start_Y");
                            item.StbSecBarArrangementColumn_RC.depth_cover_end_X = getNodeAttributeDouble(nodes[i].ChildNodes[j], "depth_cover_end_X");
                            item.StbSecBarArrangementColumn_RC.depth_cover_end_Y = getNodeAttributeDouble(nodes[i].ChildNodes[j], "depth_cover_end_Y");
                            item.StbSecBarArrangementColumn_RC.depth_cover_start_X = getNodeAttributeDouble(nodes[i].ChildNodes[j], "depth_cover_start_X");
                            item.StbSecBarArrangementColumn_RC.depth_cover_start_Y = getNodeAttributeDouble(nodes[i].ChildNodes[j], "depth_cover_start_Y");
                            // interval is the last of the ten double reads taken from the
                            // arrangement element itself: the four center_*, center_interval, the
                            // four depth_cover_* and interval. Everything else about the bar
                            // layout comes from its children in the walks below.
                            item.StbSecBarArrangementColumn_RC.interval = getNodeAttributeDouble(nodes[i].ChildNodes[j], "interval");

                            item.StbSecBarArrangementColumn_RC.isSpiral = getNodeAttributeBoolean(nodes[i].ChildNodes[j], "center_end_X", false);
                            item.StbSecBarArrangementColumn_RC.kind_corner = getNodeAttributeString(nodes[i].ChildNodes[j], "center_end_X");
                            // isSpiral and kind_corner are each set twice here. The last
                            // assignment is the value kept, and it reads the attribute of the same
                            // name.
                            item.StbSecBarArrangementColumn_RC.isSpiral = getNodeAttributeBoolean(nodes[i].ChildNodes[j], "isSpiral", false);
                            item.StbSecBarArrangementColumn_RC.kind_corner = getNodeAttributeString(nodes[i].ChildNodes[j], "kind_corner");

                            // StbSecBarArrangementColumn_RCの子要素
                            for (int q = 0; q < childNodes.Count; q++)
                            {
                                // First walk over the bar-layout children: it only creates
                                // objects, so the filling walk below finds them already there
                                // whatever order the children come in.
                                bool kStbSecBarColumn_RC_RectSame = false;
                                bool kStbSecBarColumn_RC_RectNotSame = false;
                                bool kStbSecBarColumn_RC_CircleSame = false;
                                bool kStbSecBarColumn_RC_CircleNotSame = false;
                                bool kStbSecBarColumnXReinforced = false;

                                // The bar-layout child name is matched exactly here against five
                                // names. Any other name leaves all five flags false, so neither
                                // this walk nor the filling walk touches that child.
                                switch (childNodes[q].Name)
                                {
                                    case "StbSecBarColumn_RC_RectSame":
                                        kStbSecBarColumn_RC_RectSame = true;
                                        break;
                                    case "StbSecBarColumn_RC_RectNotSame":
                                        kStbSecBarColumn_RC_RectNotSame = true;
                                        break;
                                    case "StbSecBarColumn_RC_CircleSame":
                                        kStbSecBarColumn_RC_CircleSame = true;
                                        break;
                                    case "StbSecBarColumn_RC_CircleNotSame":
                                        kStbSecBarColumn_RC_CircleNotSame = true;
                                        break;
                                    case "StbSecBarColumnXReinforced":
                                        kStbSecBarColumnXReinforced = true;
                                        break;
                                }

                                if (ReadUpLow == false)
                                {
                                    // These upper-case labels mirror the five exact names one for
                                    // one. With ReadUpLow false, a name in any mix of case, such
                                    // as stbSecBarColumn_rc_rectsame, selects the same object as
                                    // its exact spelling.
                                    switch (childNodes[q].Name.ToUpper())
                                    {
                                        case "STBSECBARCOLUMN_RC_RECTSAME":
                                            kStbSecBarColumn_RC_RectSame = true;
                                            break;
                                        case "STBSECBARCOLUMN_RC_RECTNOTSAME":
                                            kStbSecBarColumn_RC_RectNotSame = true;
                                            break;
                                        case "STBSECBARCOLUMN_RC_CIRCLESAME":
                                            kStbSecBarColumn_RC_CircleSame = true;
                                            break;
                                        case "STBSECBARCOLUMN_RC_CIRCLENOTSAME":
                                            kStbSecBarColumn_RC_CircleNotSame = true;
                                            break;
                                        case "STBSECBARCOLUMNXREINFORCED":
                                            kStbSecBarColumnXReinforced = true;
                                            break;
                                    }
                                }

                                // Only the first matching flag is acted on in each step. Each name
                                // sets at most one flag, so exactly one branch runs for a known
                                // name.
                                if (kStbSecBarColumn_RC_RectSame)
                                {
                                    // A RectSame child always gets a fresh object here. This walk
                                    // writes nothing into it, so a duplicate RectSame only
                                    // replaces an empty object, and the filling walk then writes
                                    // every RectSame child into the one that remains.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumn_RC_RectSameClass();
                                }
                                else if (kStbSecBarColumn_RC_RectNotSame)
                                {
                                    // The NotSame layouts hold a two-slot array, one slot per
                                    // position. Every RectNotSame child creates a new array, but
                                    // this happens in the first walk, so all children still fill
                                    // the final array below.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumn_RC_RectNotSameClass[2];
                                }
                                else if (kStbSecBarColumn_RC_CircleSame)
                                {
                                    // CircleSame and RectSame are separate fields. An arrangement
                                    // holding both kinds gets both objects here, and both are
                                    // filled in the next walk.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumn_RC_CircleSameClass();
                                }
                                else if (kStbSecBarColumn_RC_CircleNotSame)
                                {
                                    // Same two-slot rule as for RectNotSame: slot 0 for BASE or
                                    // BOTTOM, slot 1 for any other pos.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumn_RC_CircleNotSameClass[2];
                                }
                                else if (kStbSecBarColumnXReinforced)
                                {
                                    // XReinforced has its own field next to the rectangular and
                                    // circular layouts. It is created here so that its three
                                    // counts have a target in the filling walk.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumnXReinforcedClass();
                                }
                            }

                            // StbSecBarArrangementColumn_RCの子要素
                            for (int q = 0; q < childNodes.Count; q++)
                            {
                                // r_pos and r_id are reset for every child, so a pos value never
                                // carries over from one element to the next.
                                string r_pos = "";
                                // r_id starts at 0 here, but it is used only inside the two
                                // NotSame branches. Each of those first assigns 1 and then lowers
                                // it to 0 for the base words, so this starting value never reaches
                                // an array index.
                                int r_id = 0;

                                // The five flags are worked out again from the child name, exactly
                                // as in the first walk. The two walks must keep the same name
                                // lists, because the filling walk writes into objects that only
                                // the first walk creates.
                                bool kStbSecBarColumn_RC_RectSame = false;
                                bool kStbSecBarColumn_RC_RectNotSame = false;
                                bool kStbSecBarColumn_RC_CircleSame = false;
                                bool kStbSecBarColumn_RC_CircleNotSame = false;
                                bool kStbSecBarColumnXReinforced = false;

                                switch (childNodes[q].Name)
                                {
                                    case "StbSecBarColumn_RC_RectSame":
                                        kStbSecBarColumn_RC_RectSame = true;
                                        break;
                                    case "StbSecBarColumn_RC_RectNotSame":
                                        kStbSecBarColumn_RC_RectNotSame = true;
                                        break;
                                    case "StbSecBarColumn_RC_CircleSame":
                                        kStbSecBarColumn_RC_CircleSame = true;
                                        break;
                                    case "StbSecBarColumn_RC_CircleNotSame":
                                        kStbSecBarColumn_RC_CircleNotSame = true;
                                        break;
                                    case "StbSecBarColumnXReinforced":
                                        kStbSecBarColumnXReinforced = true;
                                        break;
                                }

                                if (ReadUpLow == false)
                                {
                                    switch (childNodes[q].Name.ToUpper())
                                    {
                                        case "STBSECBARCOLUMN_RC_RECTSAME":
                                            kStbSecBarColumn_RC_RectSame = true;
                                            break;
                                        case "STBSECBARCOLUMN_RC_RECTNOTSAME":
                                            kStbSecBarColumn_RC_RectNotSame = true;
                                            break;
                                        case "STBSECBARCOLUMN_RC_CIRCLESAME":
                                            kStbSecBarColumn_RC_CircleSame = true;
                                            break;
                                        case "STBSECBARCOLUMN_RC_CIRCLENOTSAME":
                                            kStbSecBarColumn_RC_CircleNotSame = true;
                                            break;
                                        case "STBSECBARCOLUMNXREINFORCED":
                                            kStbSecBarColumnXReinforced = true;
                                            break;
                                    }
                                }

                                // Second walk: fills the objects made in the first walk. Each Same
                                // layout is a single object, so a second element of the same kind
                                // overwrites the fields of the first.
                                if (kStbSecBarColumn_RC_RectSame)
                                {
                                    // Diameters and strengths are stored as the attribute text.
                                    // The same ten string fields appear again for RectNotSame and
                                    // in the warning sweep's RectSame list, so adding or renaming
                                    // one here usually means the same change in both of those
                                    // places.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_main = getNodeAttributeString(childNodes[q], "D_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_2nd_main = getNodeAttributeString(childNodes[q], "D_2nd_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_axial = getNodeAttributeString(childNodes[q], "D_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_band = getNodeAttributeString(childNodes[q], "D_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_bar_spacing = getNodeAttributeString(childNodes[q], "D_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_main = getNodeAttributeString(childNodes[q], "strength_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_2nd_main = getNodeAttributeString(childNodes[q], "strength_2nd_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_axial = getNodeAttributeString(childNodes[q], "strength_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_band = getNodeAttributeString(childNodes[q], "strength_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_bar_spacing = getNodeAttributeString(childNodes[q], "strength_bar_spacing");
                                    // Counts and pitches are read through getNodeAttributeInt and getNodeAttributeDouble, while
                                    // diameters and strengths go through getNodeAttributeString. The field types
                                    // follow that split.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_X_1st = getNodeAttributeInt(childNodes[q], "N_main_X_1st");
                                    // The eight counts split main and second main bars by X or Y
                                    // and by the _1st or _2nd suffix. Each is read on its own, and
                                    // nothing here compares them with N_main_total, which is read
                                    // a few fields later.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_X_2nd = getNodeAttributeInt(childNodes[q], "N_main_X_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_Y_1st = getNodeAttributeInt(childNodes[q], "N_main_Y_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_Y_2nd = getNodeAttributeInt(childNodes[q], "N_main_Y_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_X_1st = getNodeAttributeInt(childNodes[q], "N_2nd_main_X_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_X_2nd = getNodeAttributeInt(childNodes[q], "N_2nd_main_X_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_Y_1st = getNodeAttributeInt(childNodes[q], "N_2nd_main_Y_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_Y_2nd = getNodeAttributeInt(childNodes[q], "N_2nd_main_Y_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_total = getNodeAttributeInt(childNodes[q], "N_main_total");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_axial = getNodeAttributeInt(childNodes[q], "N_axial");
                                    // pitch_band and pitch_bar_spacing are the only doubles in
                                    // this layout. Every other numeric attribute of RectSame goes
                                    // through the int helper.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.pitch_band = getNodeAttributeDouble(childNodes[q], "pitch_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_band_direction_X = getNodeAttributeInt(childNodes[q], "N_band_direction_X");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_band_direction_Y = getNodeAttributeInt(childNodes[q], "N_band_direction_Y");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.pitch_bar_spacing = getNodeAttributeDouble(childNodes[q], "pitch_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_bar_spacing_X = getNodeAttributeInt(childNodes[q], "N_bar_spacing_X");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_bar_spacing_Y = getNodeAttributeInt(childNodes[q], "N_bar_spacing_Y");
                                }
                                else if (kStbSecBarColumn_RC_RectNotSame)
                                {
                                    // pos chooses the slot. "BASE" or "BOTTOM" goes to slot 0, and
                                    // anything else goes to slot 1, including a missing or empty
                                    // pos, or "TOP". With two children for the same slot, the
                                    // later one replaces the earlier.
                                    r_pos = getNodeAttributeString(childNodes[q], "pos");
                                    // Worked example: pos "TOP" leaves r_id at 1, and pos "BASE"
                                    // lowers it to 0. pos "bottom" stays at 1 when ReadUpLow is
                                    // true, and becomes 0 when it is false, through the upper-case
                                    // test below.
                                    r_id = 1;
                                    if (r_pos == "BASE") r_id = 0;
                                    if (r_pos == "BOTTOM") r_id = 0;

                                    // When ReadUpLow is false, the position words are also matched
                                    // in any case, so "base" or "Bottom" also go to slot 0.
                                    if (ReadUpLow == false)
                                    {
                                        if (r_pos.ToUpper() == "BASE") r_id = 0;
                                        if (r_pos.ToUpper() == "BOTTOM") r_id = 0;
                                    }

                                    // add
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id] = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumn_RC_RectNotSameClass();
                                    // The raw pos text is kept as written, even when the
                                    // case-insensitive match changed the slot.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].pos = r_pos;
                                    // Every field of the slot is written from this one child.
                                    // Because the slot object was just replaced, no field keeps a
                                    // value from an earlier child with the same slot. An attribute
                                    // this child lacks is set to whatever the helper returns for
                                    // it.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].D_main = getNodeAttributeString(childNodes[q], "D_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].D_2nd_main = getNodeAttributeString(childNodes[q], "D_2nd_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].D_axial = getNodeAttributeString(childNodes[q], "D_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].D_band = getNodeAttributeString(childNodes[q], "D_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].D_bar_spacing = getNodeAttributeString(childNodes[q], "D_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].strength_main = getNodeAttributeString(childNodes[q], "strength_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].strength_2nd_main = getNodeAttributeString(childNodes[q], "strength_2nd_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].strength_axial = getNodeAttributeString(childNodes[q], "strength_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].strength_band = getNodeAttributeString(childNodes[q], "strength_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].strength_bar_spacing = getNodeAttributeString(childNodes[q], "strength_bar_spacing");
                                    // From here on, the int and double reads use the same names
                                    // and order as in RectSame. The slot objects and the Same
                                    // object therefore share one attribute vocabulary, apart from
                                    // pos.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_main_X_1st = getNodeAttributeInt(childNodes[q], "N_main_X_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_main_X_2nd = getNodeAttributeInt(childNodes[q], "N_main_X_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_main_Y_1st = getNodeAttributeInt(childNodes[q], "N_main_Y_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_main_Y_2nd = getNodeAttributeInt(childNodes[q], "N_main_Y_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_2nd_main_X_1st = getNodeAttributeInt(childNodes[q], "N_2nd_main_X_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_2nd_main_X_2nd = getNodeAttributeInt(childNodes[q], "N_2nd_main_X_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_2nd_main_Y_1st = getNodeAttributeInt(childNodes[q], "N_2nd_main_Y_1st");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_2nd_main_Y_2nd = getNodeAttributeInt(childNodes[q], "N_2nd_main_Y_2nd");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_main_total = getNodeAttributeInt(childNodes[q], "N_main_total");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_axial = getNodeAttributeInt(childNodes[q], "N_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].pitch_band = getNodeAttributeDouble(childNodes[q], "pitch_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_band_direction_X = getNodeAttributeInt(childNodes[q], "N_band_direction_X");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_band_direction_Y = getNodeAttributeInt(childNodes[q], "N_band_direction_Y");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].pitch_bar_spacing = getNodeAttributeDouble(childNodes[q], "pitch_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_bar_spacing_X = getNodeAttributeInt(childNodes[q], "N_bar_spacing_X");
                                    // A slot that no child picks keeps the value the array was
                                    // created with. For example, an arrangement whose only
                                    // RectNotSame child has pos TOP ends with slot 1 filled, while
                                    // slot 0 is never assigned, so code reading this array should
                                    // look at each slot.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[r_id].N_bar_spacing_Y = getNodeAttributeInt(childNodes[q], "N_bar_spacing_Y");
                                }
                                else if (kStbSecBarColumn_RC_CircleSame)
                                {
                                    // The circular layout has a single N_main and N_band, where
                                    // the rectangular one has per-direction and per-layer counts.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_main = getNodeAttributeString(childNodes[q], "D_main");
                                    // The circular layout keeps four diameters and four strengths,
                                    // one fewer of each than the rectangular layouts, because it
                                    // has no 2nd_main entry. Each is read with the same string
                                    // helper as D_main.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_axial = getNodeAttributeString(childNodes[q], "D_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_band = getNodeAttributeString(childNodes[q], "D_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_bar_spacing = getNodeAttributeString(childNodes[q], "D_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_main = getNodeAttributeString(childNodes[q], "strength_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_axial = getNodeAttributeString(childNodes[q], "strength_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_band = getNodeAttributeString(childNodes[q], "strength_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_bar_spacing = getNodeAttributeString(childNodes[q], "strength_bar_spacing");
                                    // N_main, N_axial and N_band go through the int helper, and
                                    // the two pitches through the double helper, the same split
                                    // used for the rectangular layouts.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_main = getNodeAttributeInt(childNodes[q], "N_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_axial = getNodeAttributeInt(childNodes[q], "N_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_band = getNodeAttributeInt(childNodes[q], "N_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.pitch_band = getNodeAttributeDouble(childNodes[q], "pitch_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.pitch_bar_spacing = getNodeAttributeDouble(childNodes[q], "pitch_bar_spacing");
                                    // N_bar_spacing_X and N_bar_spacing_Y are kept per direction
                                    // even in the circular layout. They are the one pair of X and
                                    // Y counts it shares with the rectangular layouts.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_bar_spacing_X = getNodeAttributeInt(childNodes[q], "N_bar_spacing_X");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_bar_spacing_Y = getNodeAttributeInt(childNodes[q], "N_bar_spacing_Y");
                                }
                                else if (kStbSecBarColumn_RC_CircleNotSame)
                                {
                                    // Same slot rule as RectNotSame: "BASE" or "BOTTOM" goes to
                                    // slot 0, and every other value to slot 1.
                                    r_pos = getNodeAttributeString(childNodes[q], "pos");
                                    // Worked example: a CircleNotSame pair with pos "BASE" and pos
                                    // "TOP" fills slot 0 and slot 1. A pair with "BOTTOM" and
                                    // "BASE" puts both in slot 0, and the child that comes later
                                    // in the document is the one kept.
                                    r_id = 1;
                                    if (r_pos == "BASE") r_id = 0;
                                    if (r_pos == "BOTTOM") r_id = 0;

                                    if (ReadUpLow == false)
                                    {
                                        if (r_pos.ToUpper() == "BASE") r_id = 0;
                                        if (r_pos.ToUpper() == "BOTTOM") r_id = 0;
                                    }

                                    // add
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id] = new StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecBarArrangementColumn_RCClass.StbSecBarColumn_RC_CircleNotSameClass();
                                    // pos is stored on the slot object as it was read. The slot
                                    // index alone only separates base or bottom from everything
                                    // else, so code that needs the exact position word has to read
                                    // it from the slot.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].pos = r_pos;
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].D_main = getNodeAttributeString(childNodes[q], "D_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].D_axial = getNodeAttributeString(childNodes[q], "D_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].D_band = getNodeAttributeString(childNodes[q], "D_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].D_bar_spacing = getNodeAttributeString(childNodes[q], "D_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].strength_main = getNodeAttributeString(childNodes[q], "strength_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].strength_axial = getNodeAttributeString(childNodes[q], "strength_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].strength_band = getNodeAttributeString(childNodes[q], "strength_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].strength_bar_spacing = getNodeAttributeString(childNodes[q], "strength_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].N_main = getNodeAttributeInt(childNodes[q], "N_main");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].N_axial = getNodeAttributeInt(childNodes[q], "N_axial");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].N_band = getNodeAttributeInt(childNodes[q], "N_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].pitch_band = getNodeAttributeDouble(childNodes[q], "pitch_band");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].pitch_bar_spacing = getNodeAttributeDouble(childNodes[q], "pitch_bar_spacing");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].N_bar_spacing_X = getNodeAttributeInt(childNodes[q], "N_bar_spacing_X");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[r_id].N_bar_spacing_Y = getNodeAttributeInt(childNodes[q], "N_bar_spacing_Y");
                                }
                                else if (kStbSecBarColumnXReinforced)
                                {
                                    // The XReinforced layout carries only the three main-bar
                                    // counts.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_X = getNodeAttributeInt(childNodes[q], "N_main_X");
                                    // These three counts make up the whole XReinforced object as
                                    // read here. An XReinforced child has no pos, so a second one
                                    // simply overwrites the counts of the first.
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_Y = getNodeAttributeInt(childNodes[q], "N_main_Y");
                                    item.StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_total = getNodeAttributeInt(childNodes[q], "N_main_total");
                                }
                            }
                        }
                    }

                    // add
                    StbModel.StbSections.StbSecColumns_RC.Add(item);
                }


                // 読み捨てた属性があるときのメッセージ
                for (int i = 0; i < nodes.Count; i++)
                {
                    // Warning sweep. It always compares names without regard to case, whatever
                    // ReadUpLow says. The accepted names must match the attributes read above, or
                    // a field that is read will also be reported as unknown.
                    for (int k = 0; k < nodes[i].Attributes.Count; k++)
                    {
                        // String.Compare with true as its third argument compares without regard
                        // to case. An attribute written as ID or Floor therefore counts as known
                        // here and produces no message.
                        bool unknown = true;

                        // Each check only clears the flag. An attribute is reported once, when
                        // none of the known names matches.
                        if (String.Compare(nodes[i].Attributes[k].Name, "id", true) == 0) unknown = false;
                        if (String.Compare(nodes[i].Attributes[k].Name, "guid", true) == 0) unknown = false;
                        if (String.Compare(nodes[i].Attributes[k].Name, "name", true) == 0) unknown = false;
                        if (String.Compare(nodes[i].Attributes[k].Name, "floor", true) == 0) unknown = false;
                        if (String.Compare(nodes[i].Attributes[k].Name, "kind_column", true) == 0) unknown = false;
                        if (String.Compare(nodes[i].Attributes[k].Name, "strength_concrete", true) == 0) unknown = false;

                        if (unknown)
                        {
                            // The message joins the label in elmName, a fixed text and the
                            // attribute name in square brackets. add_Unknown is called once for
                            // each stray attribute, so an element with two stray attributes gives
                            // two messages.
                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].Attributes[k].Name + "]");
                        }
                    }

                    // The children are checked in the same way. A name matching neither known
                    // element is reported. This includes an XML comment, whose node name is
                    // "#comment".
                    for (int k = 0; k < nodes[i].ChildNodes.Count; k++)
                    {
                        // unknown is declared here for the child loop and reused by the grandchild
                        // and attribute checks nested inside it. Each nested check sets it back to
                        // true before testing, so an earlier result never carries into the next
                        // check.
                        bool unknown = true;

                        if (String.Compare(nodes[i].ChildNodes[k].Name, "StbSecFigureColumn_RC", true) == 0) unknown = false;
                        if (String.Compare(nodes[i].ChildNodes[k].Name, "StbSecBarArrangementColumn_RC", true) == 0) unknown = false;

                        if (unknown)
                        {
                            add_Unknown(elmName + "に認識できない子要素があります。" + "[" + nodes[i].ChildNodes[k].Name + "]");
                        }

                        // The check goes into a child only when its name is known, so the children
                        // of an unknown element are not reported one by one.
                        if (String.Compare(nodes[i].ChildNodes[k].Name, "StbSecFigureColumn_RC", true) == 0)
                        {
                            // l walks the children of the shape element. These are compared only
                            // with the two shape names, so a bar-layout name placed under the
                            // shape element is reported here, while the reading pass simply
                            // ignored it.
                            for (int l = 0; l < nodes[i].ChildNodes[k].ChildNodes.Count; l++)
                            {
                                unknown = true;

                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecColumn_RC_Rect", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecColumn_RC_Circle", true) == 0) unknown = false;

                                if (unknown)
                                {
                                    add_Unknown(elmName + "に認識できない子要素があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Name + "]");
                                }

                                // The Rect shape accepts only width_X and width_Y. Any other
                                // attribute on it is reported.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecColumn_RC_Rect", true) == 0)
                                {
                                    // The attribute check runs only when the child's name is a
                                    // shape name. A child that fails the name check is never
                                    // looked into, so a stray child gives a single message for its
                                    // name and none for its attributes.
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "width_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "width_Y", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }

                                // The Circle shape accepts only D.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecColumn_RC_Circle", true) == 0)
                                {
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        // Worked example: a Circle child with D="600" and
                                        // width_X="600" gives one message, naming width_X, because
                                        // D is the only name on this list.
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }
                            }
                        }

                        // The attribute list of the arrangement element must match the attributes
                        // read above, including isSpiral and kind_corner.
                        if (String.Compare(nodes[i].ChildNodes[k].Name, "StbSecBarArrangementColumn_RC", true) == 0)
                        {
                            // q indexes the attributes of the arrangement element itself. Its
                            // bar-layout children are handled by the l loop after this one, so for
                            // each arrangement element, all attribute messages come before any
                            // messages about its children.
                            for (int q = 0; q < nodes[i].ChildNodes[k].Attributes.Count; q++)
                            {
                                unknown = true;

                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "depth_cover_start_X", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "depth_cover_end_X", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "depth_cover_start_Y", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "depth_cover_end_Y", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "interval", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "kind_corner", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "isSpiral", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "center_start_X", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "center_end_X", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "center_start_Y", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "center_end_Y", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].Attributes[q].Name, "center_interval", true) == 0) unknown = false;

                                if (unknown)
                                {
                                    add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].Attributes[q].Name + "]");
                                }
                            }

                            // Each bar-layout child is checked against its own list of accepted
                            // attributes below.
                            for (int l = 0; l < nodes[i].ChildNodes[k].ChildNodes.Count; l++)
                            {
                                // The five accepted names are the same five that the creating and
                                // filling walks recognize. A name outside them is reported, and
                                // its attributes are not examined.
                                unknown = true;

                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_RectSame", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_RectNotSame", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_CircleSame", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_CircleNotSame", true) == 0) unknown = false;
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumnXReinforced", true) == 0) unknown = false;

                                if (unknown)
                                {
                                    add_Unknown(elmName + "に認識できない子要素があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Name + "]");
                                }

                                // The rectangular Same list has all the fields read for RectSame,
                                // without pos.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_RectSame", true) == 0)
                                {
                                    // This list holds 26 names, one for each attribute the filling
                                    // walk reads into RectSame: ten diameters and strengths, and
                                    // sixteen counts and pitches.
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        // Worked example: a RectSame child that carries pos gets a
                                        // message naming pos. pos is accepted only on the NotSame
                                        // layouts, and the filling walk does not read it for
                                        // RectSame either.
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_2nd_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_2nd_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_X_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_X_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_Y_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_Y_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_X_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_X_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_Y_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_Y_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_total", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_band_direction_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_band_direction_Y", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_Y", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }

                                // The NotSame list is the Same list plus pos, which chooses the
                                // slot.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_RectNotSame", true) == 0)
                                {
                                    // The RectNotSame list has 27 names, the 26 of RectSame plus
                                    // pos. Only attribute names are compared, never values, so a
                                    // pos of any text passes this check.
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        // Worked example: a RectNotSame child with pos="MIDDLE"
                                        // raises no message here, yet the reading pass places it
                                        // in slot 1, the same slot as TOP.
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pos", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_2nd_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_2nd_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_X_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_X_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_Y_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_Y_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_X_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_X_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_Y_1st", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_2nd_main_Y_2nd", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_total", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_band_direction_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_band_direction_Y", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_Y", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }

                                // The circular lists have N_main and N_band in place of the
                                // per-direction counts and have no 2nd_main fields.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_CircleSame", true) == 0)
                                {
                                    // The CircleSame list has 15 names: four diameters, four
                                    // strengths, N_main, N_axial, N_band, two pitches and the two
                                    // bar-spacing counts. These match the 15 reads of the filling
                                    // walk.
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_bar_spacing", true) == 0) unknown = false;
                                        // Worked example: an N_main_X attribute on a CircleSame
                                        // child is reported, because the circular list has only
                                        // the single N_main. The same name passes with no message
                                        // on the XReinforced layout.
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_Y", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }

                                // Same as CircleSame, plus pos.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumn_RC_CircleNotSame", true) == 0)
                                {
                                    // With pos added, the CircleNotSame list has 16 names. As with
                                    // the rectangular pair, the value of pos is never checked, so
                                    // the slot chosen in the reading pass never produces a
                                    // message.
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pos", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "D_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "strength_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_axial", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_band", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "pitch_bar_spacing", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_bar_spacing_Y", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }

                                // The XReinforced layout accepts only its three counts.
                                if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Name, "StbSecBarColumnXReinforced", true) == 0)
                                {
                                    for (int q = 0; q < nodes[i].ChildNodes[k].ChildNodes[l].Attributes.Count; q++)
                                    {
                                        unknown = true;

                                        // Worked example: an XReinforced child with N_main_X,
                                        // N_main_Y and D_main gives one message, for D_main.
                                        // Diameters and strengths are not accepted on this layout.
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_X", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_Y", true) == 0) unknown = false;
                                        if (String.Compare(nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name, "N_main_total", true) == 0) unknown = false;

                                        if (unknown)
                                        {
                                            // Messages are gathered through add_Unknown in element
                                            // order, one for each stray name. Nothing in this
                                            // sweep stops reading or removes anything, because
                                            // every item was added to the list before the sweep
                                            // began.
                                            add_Unknown(elmName + "に認識できない属性があります。" + "[" + nodes[i].ChildNodes[k].ChildNodes[l].Attributes[q].Name + "]");
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // The final 100% is sent after the warning sweep, so it shows only when both
                // passes have finished for all elements.
                pGauge(elmName + " 読み込み", 100);
            }
        }

#endregion


    }
