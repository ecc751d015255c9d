/*
 * Reads every StbSecSlab_RC element of an ST-Bridge XML document into
 * StbModel.StbSections.StbSecSlabs_RC, one section object per element, with its scalar attributes,
 * its figure shapes (Straight, Taper, Haunch) and its bar arrangement in one of five layouts. Each
 * child of a slab is visited twice: the first pass creates the figure and arrangement containers,
 * and the second pass fills them, mapping each article's pos attribute to a fixed slot in an
 * array. The field ReadUpLow decides whether element names and pos values must match exactly or
 * may also differ in case. After all slabs are appended, a separate pass walks the same elements
 * again and reports unknown attributes and child elements through AddErr without stopping, while
 * ReadStatus_Progress reports progress under the label held in the elmName field.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

/*
'********************************************************************************
'   ***プログラム説明***
'
'   STBディクショナリー Ver.2.0.0
'
'   ST-Bridge Ver.2.0.0  に対応
'
'********************************************************************************
*/


public partial class STBclass20
{
    // *********************************************
    //     Part 4-2  Read ここから
    // *********************************************

    // ==============================================
    //     部材断面 Read
    // ==============================================

    // --------------------------------------------------
    //     RC断面スラブ
    // --------------------------------------------------
    private void Read_StbSecSlab_RC(XmlDocument doc)
    {
        // elmName is a field of the class rather than a local, and its value is the label put in
        // front of every progress report and every AddErr message in this method, so it must be
        // set before the first report below.
        elmName = "RCスラブ断面(StbSecSlab_RC)";

        // This 0 report is made before the element count is known, so it is issued even when the
        // document holds no StbSecSlab_RC element at all; only the reports made inside the count
        // check depend on elements being found.
        ReadStatus_Progress(elmName + " 読み込み", 0);

        // Both the reading loop and the checking loop below index this one list by position, so
        // the two passes see the same elements in the same order, and errors are reported in that
        // order only after every slab has been read.
        XmlNodeList StbSecSlab_RCs = this.getElementsByTagName(doc, "StbSecSlab_RC");

        // Nothing is created and no progress is reported when the file has no StbSecSlab_RC
        // elements. The final 100% report inside this block is also skipped.
        if (StbSecSlab_RCs.Count > 0)
        {
            // The list is created only on first use. Sections from later calls are appended to the
            // entries already there.
            if (StbModel.StbSections.StbSecSlabs_RC == null)
            {
                // Because the list is created inside the count check, a document with no slabs
                // leaves StbSecSlabs_RC null when nothing created it earlier, so code that reads
                // the list afterwards has to allow for null as well as for an empty list.
                StbModel.StbSections.StbSecSlabs_RC = new List<StbModelClass.StbSectionsClass.StbSecSlab_RC>();
            }

            // Each iteration builds one section object and appends it at the end, so the list
            // order follows the element order of the lookup. The last iteration already reports
            // 100, and the checks after this loop report 100 once more when they finish.
            for (int i = 0; i < StbSecSlab_RCs.Count; i++)
            {

                // Progress is the share of elements started, truncated to int. With 3 elements
                // this reports 33, 66 and 100.
                ReadStatus_Progress(elmName + " 読み込み", (int)((double)(i + 1) / StbSecSlab_RCs.Count * 100));


                // ---------------------------------------
                //     Model プロパティの初期化
                // ---------------------------------------

                // ------ 新しい部材断面(RCスラブ)を作成 -------
                StbModelClass.StbSectionsClass.StbSecSlab_RC instStbSecSlab_RC = new StbModelClass.StbSectionsClass.StbSecSlab_RC();


                // ---------------------------------------
                //      「部材断面」データの転写
                // ---------------------------------------

                //---- インスタンス ＜ 変数
                instStbSecSlab_RC.id = this.GetValue_Int(StbSecSlab_RCs[i], "id");
                // Nothing here checks that the id read above is unique or that guid and name are
                // present; two elements with the same id are both appended as separate sections,
                // and the strings are stored as GetValue_String returns them.
                instStbSecSlab_RC.guid = this.GetValue_String(StbSecSlab_RCs[i], "guid");
                instStbSecSlab_RC.name = this.GetValue_String(StbSecSlab_RCs[i], "name");
                // An absent flag attribute is read as false, so only an explicit true marks the
                // slab as foundation, earthen or cantilever.
                instStbSecSlab_RC.isFoundation = this.GetValue_Boolean(StbSecSlab_RCs[i], "isFoundation", false);
                instStbSecSlab_RC.isEarthen = this.GetValue_Boolean(StbSecSlab_RCs[i], "isEarthen", false);
                instStbSecSlab_RC.isCanti = this.GetValue_Boolean(StbSecSlab_RCs[i], "isCanti", false);
                // strength_concrete is stored as the text read from the file; it is neither parsed
                // nor looked up against any material definition in this method.
                instStbSecSlab_RC.strength_concrete = this.GetValue_String(StbSecSlab_RCs[i], "strength_concrete");



                // ---------------------------------------
                //     属性の決定
                // ---------------------------------------

                for (int j = 0; j < StbSecSlab_RCs[i].ChildNodes.Count; j++)
                {
                    // form and bar are declared inside the loop, so they start false for each
                    // child. A child whose name matches neither kind, such as a misspelled element
                    // or a comment node, leaves both false, gets no container here, and is dealt
                    // with only by the checking pass.
                    Boolean form = false;
                    Boolean bar = false;

                    // An exact, case-sensitive match is always tried.
                    switch (StbSecSlab_RCs[i].ChildNodes[j].Name)
                    {
                        case "StbSecFigureSlab_RC":
                            form = true;
                            break;
                        case "StbSecBarArrangementSlab_RC":
                            bar = true;
                            break;
                    }

                    // When ReadUpLow is false, a case-insensitive match is also accepted, so
                    // "stbsecfigureslab_rc" counts as well. When it is true, only the exact
                    // spelling is recognised.
                    if (ReadUpLow == false)
                    {
                        // ToUpper lets a name in any case match the upper-case labels. A name
                        // already matched exactly above sets the same flag again here, which
                        // changes nothing, so the two switches never disagree.
                        switch (StbSecSlab_RCs[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBSECFIGURESLAB_RC":
                                form = true;
                                break;
                            case "STBSECBARARRANGEMENTSLAB_RC":
                                bar = true;
                                break;
                        }
                    }

                    // A child matches at most one name, so the else only keeps the two kinds
                    // apart. A repeated child of the same kind replaces the container created
                    // before it.
                    if (form == true)
                    {
                        // The second pass writes Straight, Taper and Haunch into this container
                        // without testing it for null, so this first pass must run over all
                        // children before the second one starts. If a slab holds two figure
                        // children, only the container made for the later one is kept.
                        instStbSecSlab_RC.StbSecFigureSlab_RC = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureSlab_RCClass();
                    }
                    else if (bar == true)
                    {
                        // The second pass rebuilds this container once per arrangement child,
                        // together with the two cover depths, so nothing set here reaches the
                        // model. With two arrangement children, the rebuild for the later one
                        // discards the covers and bar arrays of the earlier one.
                        instStbSecSlab_RC.StbSecBarArrangementSlab_RC = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass();
                    }
                }


                // ---------------------------------------
                //     属性の転写
                // ---------------------------------------

                for (int j = 0; j < StbSecSlab_RCs[i].ChildNodes.Count; j++)
                {
                    // articles is set only in the figure and arrangement branches, each time to
                    // that child's own child nodes; for a child of unknown kind it stays null and
                    // is never indexed.
                    XmlNodeList articles = null;

                    // strpos and slot are shared by all articles of this child. Every branch
                    // assigns strpos before using it, but slot is reset only at the start of the
                    // Standard, 2Way, 1Way1 and 1Way2 branches, not in the Open branch.
                    string strpos = "";
                    int slot = 0;


                    // ----------------------------------------

                    Boolean form = false;
                    Boolean bar = false;

                    // These three shape flags are cleared again for every figure article inside
                    // the article loop, so the values given here only matter before the first
                    // article.
                    Boolean straigth = false;
                    Boolean taper = false;
                    Boolean haunch = false;

                    // Because the five layout flags are declared inside the child loop, a second
                    // arrangement child in the same slab starts with all of them false and chooses
                    // its own layout.
                    Boolean standard = false;
                    Boolean way2 = false;
                    Boolean way1_1 = false;
                    Boolean way1_2 = false;
                    Boolean open = false;

                    // The child kind is recognised the same way as in the first pass, so both
                    // passes agree on which children are handled.
                    switch (StbSecSlab_RCs[i].ChildNodes[j].Name)
                    {
                        // These labels must stay the same as in the first pass; a child recognised
                        // here as a figure but not there would have its articles written into a
                        // container that was never created.
                        case "StbSecFigureSlab_RC":
                            form = true;
                            break;
                        case "StbSecBarArrangementSlab_RC":
                            bar = true;
                            break;
                    }

                    if (ReadUpLow == false)
                    {
                        switch (StbSecSlab_RCs[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBSECFIGURESLAB_RC":
                                form = true;
                                break;
                            case "STBSECBARARRANGEMENTSLAB_RC":
                                bar = true;
                                break;
                        }
                    }


                    // The figure container is not rebuilt in this pass, so when a slab has two
                    // figure children, the articles of both are written into the one container
                    // kept by the first pass, and a later article overwrites an earlier one in the
                    // same slot.
                    if (form == true)
                    {
                        // The shape articles of the figure element are the Straight, Taper and
                        // Haunch children.
                        articles = StbSecSlab_RCs[i].ChildNodes[j].ChildNodes; // 記事

                        // An article whose name matches none of the three shapes, for example a
                        // comment node, sets no flag and is skipped here without any message; the
                        // checking pass reports it instead.
                        for (int k = 0; k < articles.Count; k++)
                        {
                            // These flags are cleared for every article, so each one is matched on
                            // its own name.
                            straigth = false;
                            taper = false;
                            haunch = false;

                            // The exact-name switch and the case-insensitive switch below can only
                            // set the same flag for a given article, because each label
                            // corresponds to one shape.
                            switch (articles[k].Name)
                            {
                                case "StbSecSlab_RC_Straight":
                                    straigth = true;
                                    break;
                                case "StbSecSlab_RC_Taper":
                                    taper = true;
                                    break;
                                case "StbSecSlab_RC_Haunch":
                                    haunch = true;
                                    break;
                            }

                            if (ReadUpLow == false)
                            {
                                // With ReadUpLow true, an article named "stbsecslab_rc_taper" sets
                                // no flag and is skipped here, yet the checks at the end ignore
                                // case, so it is not reported either.
                                switch (articles[k].Name.ToUpper())
                                {
                                    case "STBSECSLAB_RC_STRAIGHT":
                                        straigth = true;
                                        break;
                                    case "STBSECSLAB_RC_TAPER":
                                        taper = true;
                                        break;
                                    case "STBSECSLAB_RC_HAUNCH":
                                        haunch = true;
                                        break;
                                }
                            }


                            // Only one straight shape is kept. A later Straight article replaces
                            // the earlier one.
                            if (straigth == true)
                            {
                                // A Straight article keeps only depth, read as a double; a pos
                                // attribute on it is ignored here, and the checking pass reports
                                // it as unknown because only depth is expected there.
                                instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Straight = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureSlab_RCClass.StbSecSlab_RC_StraightClass()
                                {
                                    depth = this.GetValue_Double(articles[k], "depth")
                                };
                            }

                            // The three shape tests are separate ifs rather than an else-if chain,
                            // but at most one of them runs for an article since each name sets at
                            // most one flag.
                            if (taper == true)
                            {
                                // The two-slot array is created only once per slab, so a second
                                // Taper article fills the other slot instead of discarding the
                                // first.
                                if (instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Taper == null)
                                {
                                    // Slots that no article names stay null, so code reading the
                                    // taper array must allow for a null entry; for example, a slab
                                    // with only a BASE taper has slot 1 empty.
                                    instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Taper = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureSlab_RCClass.StbSecSlab_RC_TaperClass[2];
                                }

                                // pos must be read before the slot is chosen, because the slot
                                // depends on it and the same value is stored.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先
                                // BASE goes to slot 0. Any other pos, including an empty or
                                // unknown one, goes to slot 1. Two articles with the same pos
                                // overwrite each other.
                                int taperSlot = 1;
                                // Example: pos "BASE" selects slot 0. With ReadUpLow true, pos
                                // "base" matches neither check and goes to slot 1, where it shares
                                // the slot with any other non-BASE taper and may be overwritten by
                                // a later one.
                                if (strpos == "BASE")
                                {
                                    taperSlot = 0;
                                }
                                // When ReadUpLow is false, "base" in any case also selects slot 0.
                                // The stored pos keeps the spelling from the file.
                                if (ReadUpLow == false && strpos.ToUpper() == "BASE")
                                {
                                    // This second check can only move a differently cased BASE
                                    // into slot 0; it never moves an article out of slot 0,
                                    // because slot 1 is the starting value.
                                    taperSlot = 0;
                                }

                                // The stored pos is exactly the text read, so the entry in slot 1
                                // may hold an empty or unexpected pos. depth is read as a double
                                // from the same article.
                                instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Taper[taperSlot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureSlab_RCClass.StbSecSlab_RC_TaperClass()
                                {
                                    pos = strpos,
                                    depth = this.GetValue_Double(articles[k], "depth")
                                };
                            }

                            // As with Taper, this test is independent of the Straight and Taper
                            // tests, and only one of them can be true for a given article.
                            if (haunch == true)
                            {
                                // The three-slot array is allocated only once per slab, so several
                                // Haunch articles fill separate slots.
                                if (instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Haunch == null)
                                {
                                    // Slot 0 holds BASE, slot 1 holds CENTER and slot 2 takes
                                    // every other pos; slots that no article names stay null in
                                    // the array.
                                    instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Haunch = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureSlab_RCClass.StbSecSlab_RC_HaunchClass[3];
                                }

                                // pos is read first because it both selects the slot and is
                                // stored.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先
                                // BASE goes to slot 0 and CENTER to slot 1. Anything else, empty
                                // or unknown included, falls to slot 2.
                                int haunchSlot = 2;
                                // Example: pos "CENTER" gives slot 1. With ReadUpLow true, pos
                                // "center" matches no exact check and falls to slot 2; with
                                // ReadUpLow false the checks below move it to slot 1.
                                if (strpos == "BASE")
                                {
                                    haunchSlot = 0;
                                }
                                if (strpos == "CENTER")
                                {
                                    haunchSlot = 1;
                                }
                                // Case-insensitive matches of BASE and CENTER are accepted only
                                // when ReadUpLow is false.
                                if (ReadUpLow == false)
                                {
                                    // strpos is not changed inside this branch, so both
                                    // upper-cased comparisons see the same text and at most one of
                                    // them matches.
                                    if (strpos.ToUpper() == "BASE")
                                    {
                                        haunchSlot = 0;
                                    }
                                    if (strpos.ToUpper() == "CENTER")
                                    {
                                        haunchSlot = 1;
                                    }
                                }

                                // A later Haunch article with the same slot replaces the earlier
                                // one. The pos kept is the text from the file, not the upper-case
                                // name that chose the slot.
                                instStbSecSlab_RC.StbSecFigureSlab_RC.StbSecSlab_RC_Haunch[haunchSlot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureSlab_RCClass.StbSecSlab_RC_HaunchClass()
                                {
                                    pos = strpos,
                                    depth = this.GetValue_Double(articles[k], "depth")
                                };
                            }
                        }
                    }
                    else if (bar == true)
                    {
                        // The bar articles are the children that carry the layout kind and the
                        // per-position rebar values.
                        articles = StbSecSlab_RCs[i].ChildNodes[j].ChildNodes; // 記事

                        // The covers come from the attributes of the arrangement element itself.
                        // This replaces the container made in the first pass, so both cover values
                        // are set even when no article follows.
                        instStbSecSlab_RC.StbSecBarArrangementSlab_RC = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass()
                        {
                            depth_cover_top = this.GetValue_Double(StbSecSlab_RCs[i].ChildNodes[j], "depth_cover_top"),
                            depth_cover_bottom = this.GetValue_Double(StbSecSlab_RCs[i].ChildNodes[j], "depth_cover_bottom")
                        };

                        // -----------------------

                        for (int k = 0; k < articles.Count; k++)
                        {
                            // A flag set here stays set for the rest of this child, because the
                            // flags are cleared only per child.
                            switch (articles[k].Name)
                            {
                                // Example: if the first article is a 2Way and the second a
                                // Standard, both flags end up set, and the chains below choose
                                // Standard for every article of this child because Standard is
                                // tested first.
                                case "StbSecBarSlab_RC_Standard":
                                    standard = true;
                                    break;
                                case "StbSecBarSlab_RC_2Way":
                                    way2 = true;
                                    break;
                                case "StbSecBarSlab_RC_1Way1":
                                    way1_1 = true;
                                    break;
                                case "StbSecBarSlab_RC_1Way2":
                                    way1_2 = true;
                                    break;
                                case "StbSecBarSlab_RC_Open":
                                    open = true;
                                    break;
                            }

                            // When ReadUpLow is false, element names in any case also select the
                            // layout kind.
                            if (ReadUpLow == false)
                            {
                                // With ReadUpLow true, an article named "stbsecbarslab_rc_open"
                                // sets no flag here, and since the checks at the end ignore case
                                // it is not reported either.
                                switch (articles[k].Name.ToUpper())
                                {
                                    case "STBSECBARSLAB_RC_STANDARD":
                                        standard = true;
                                        break;
                                    case "STBSECBARSLAB_RC_2WAY":
                                        way2 = true;
                                        break;
                                    case "STBSECBARSLAB_RC_1WAY1":
                                        way1_1 = true;
                                        break;
                                    case "STBSECBARSLAB_RC_1WAY2":
                                        way1_2 = true;
                                        break;
                                    case "STBSECBARSLAB_RC_OPEN":
                                        open = true;
                                        break;
                                }
                            }


                            // The array sizes match the number of pos slots mapped below: 12 for
                            // Standard, 4 for 2Way, 4 for 1Way1, and 6 each for 1Way2 and Open.
                            if (standard == true)
                            {
                                // Once standard is set, this allocation repeats for each later
                                // article, giving a fresh empty array each time. That does no harm
                                // because slots are only filled in the next loop, after all
                                // allocations are done.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_StandardClass[12];
                            }
                            else if (way2 == true)
                            {
                                // The else-if chain allocates at most one array per child, so when
                                // several layout flags are set, this loop allocates no array for
                                // the kinds tested later.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_2WayClass[4];
                            }
                            else if (way1_1 == true)
                            {
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1 = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_1Way1Class[4];
                            }
                            else if (way1_2 == true)
                            {
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2 = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_1Way2Class[6];
                            }
                            else if (open == true)
                            {
                                // Open is tested last, so its array of six is allocated only when
                                // the child contains no Standard, 2Way, 1Way1 or 1Way2 article.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_OpenClass[6];
                            }
                        }

                        // Each article is stored in the slot chosen by its pos. The checks run in
                        // the order Standard, 2Way, 1Way1, 1Way2, Open, and the first flag that is
                        // set picks the mapping.
                        for (int k = 0; k < articles.Count; k++)
                        {
                            // This loop never looks at an article's element name. Once a layout is
                            // chosen, every node in articles goes through that layout's branch and
                            // its pos alone decides the slot, so an article of another kind is
                            // stored as the chosen kind.
                            if (standard == true)
                            {
                                // pos is read first because it chooses the slot and is also
                                // stored.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先
                                // An unknown or empty pos falls to slot 0, the same slot as
                                // SHORT_TOP_COLUMN.
                                slot = 0;
                                // The slots run short direction first, then long. Each direction
                                // lists top then bottom, and each of those lists COLUMN, MID_END,
                                // MID_CENTER. For example, LONG_BOTTOM_MID_END is 6 + 3 + 1 = 10.
                                if (strpos == "SHORT_TOP_COLUMN")
                                {
                                    // Each pos test is a separate if, but the twelve names are
                                    // distinct, so at most one of them matches. Example:
                                    // SHORT_BOTTOM_MID_CENTER is 3 + 2 = 5.
                                    slot = 0;
                                }
                                if (strpos == "SHORT_TOP_MID_END")
                                {
                                    slot = 1;
                                }
                                if (strpos == "SHORT_TOP_MID_CENTER")
                                {
                                    slot = 2;
                                }
                                if (strpos == "SHORT_BOTTOM_COLUMN")
                                {
                                    slot = 3;
                                }
                                if (strpos == "SHORT_BOTTOM_MID_END")
                                {
                                    slot = 4;
                                }
                                if (strpos == "SHORT_BOTTOM_MID_CENTER")
                                {
                                    slot = 5;
                                }
                                if (strpos == "LONG_TOP_COLUMN")
                                {
                                    slot = 6;
                                }
                                if (strpos == "LONG_TOP_MID_END")
                                {
                                    slot = 7;
                                }
                                if (strpos == "LONG_TOP_MID_CENTER")
                                {
                                    slot = 8;
                                }
                                if (strpos == "LONG_BOTTOM_COLUMN")
                                {
                                    slot = 9;
                                }
                                if (strpos == "LONG_BOTTOM_MID_END")
                                {
                                    slot = 10;
                                }
                                if (strpos == "LONG_BOTTOM_MID_CENTER")
                                {
                                    slot = 11;
                                }
                                // Case-insensitive pos matches are allowed only when ReadUpLow is
                                // false. The stored pos keeps the spelling from the file.
                                if (ReadUpLow == false)
                                {
                                    // With ReadUpLow true, pos "short_top_mid_end" matches none of
                                    // the exact names and shares slot 0 with SHORT_TOP_COLUMN;
                                    // whichever of the two comes later in the file is the one
                                    // kept.
                                    if (strpos.ToUpper() == "SHORT_TOP_COLUMN")
                                    {
                                        slot = 0;
                                    }
                                    if (strpos.ToUpper() == "SHORT_TOP_MID_END")
                                    {
                                        slot = 1;
                                    }
                                    if (strpos.ToUpper() == "SHORT_TOP_MID_CENTER")
                                    {
                                        slot = 2;
                                    }
                                    if (strpos.ToUpper() == "SHORT_BOTTOM_COLUMN")
                                    {
                                        slot = 3;
                                    }
                                    if (strpos.ToUpper() == "SHORT_BOTTOM_MID_END")
                                    {
                                        slot = 4;
                                    }
                                    if (strpos.ToUpper() == "SHORT_BOTTOM_MID_CENTER")
                                    {
                                        slot = 5;
                                    }
                                    if (strpos.ToUpper() == "LONG_TOP_COLUMN")
                                    {
                                        slot = 6;
                                    }
                                    if (strpos.ToUpper() == "LONG_TOP_MID_END")
                                    {
                                        slot = 7;
                                    }
                                    if (strpos.ToUpper() == "LONG_TOP_MID_CENTER")
                                    {
                                        slot = 8;
                                    }
                                    if (strpos.ToUpper() == "LONG_BOTTOM_COLUMN")
                                    {
                                        slot = 9;
                                    }
                                    if (strpos.ToUpper() == "LONG_BOTTOM_MID_END")
                                    {
                                        slot = 10;
                                    }
                                    if (strpos.ToUpper() == "LONG_BOTTOM_MID_CENTER")
                                    {
                                        slot = 11;
                                    }
                                }

                                // A Standard article keeps its strength, D and pitch. Two articles
                                // with the same pos overwrite each other.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[slot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_StandardClass()
                                {
                                    pos = strpos,
                                    strength = this.GetValue_String(articles[k], "strength"),
                                    D = this.GetValue_String(articles[k], "D"),
                                    pitch = this.GetValue_Double(articles[k], "pitch")
                                };
                            }
                            else if (way2 == true)
                            {
                                // As in Standard, pos is read before the slot is chosen because it
                                // decides the slot and is stored unchanged.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先

                                // For 2Way, an unknown or empty pos falls to slot 0, the same slot
                                // as SHORT_TOP.
                                slot = 0;
                                // The slot order is short top, short bottom, long top, long
                                // bottom.
                                if (strpos == "SHORT_TOP")
                                {
                                    // Example: pos "LONG_TOP" gives slot 2. With ReadUpLow true,
                                    // "long_top" matches none and falls to slot 0; with ReadUpLow
                                    // false the upper-cased checks below move it to slot 2.
                                    slot = 0;
                                }
                                if (strpos == "SHORT_BOTTOM")
                                {
                                    slot = 1;
                                }
                                if (strpos == "LONG_TOP")
                                {
                                    slot = 2;
                                }
                                if (strpos == "LONG_BOTTOM")
                                {
                                    slot = 3;
                                }
                                // The upper-cased checks only add matches and never reset slot, so
                                // an unknown pos still ends in slot 0.
                                if (ReadUpLow == false)
                                {
                                    if (strpos.ToUpper() == "SHORT_TOP")
                                    {
                                        slot = 0;
                                    }
                                    if (strpos.ToUpper() == "SHORT_BOTTOM")
                                    {
                                        slot = 1;
                                    }
                                    if (strpos.ToUpper() == "LONG_TOP")
                                    {
                                        slot = 2;
                                    }
                                    if (strpos.ToUpper() == "LONG_BOTTOM")
                                    {
                                        slot = 3;
                                    }
                                }

                                // 2Way articles keep the same four fields as Standard, with pos,
                                // strength and D as text and pitch as a double; only the slot
                                // table and the array length of four differ.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[slot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_2WayClass()
                                {
                                    pos = strpos,
                                    strength = this.GetValue_String(articles[k], "strength"),
                                    D = this.GetValue_String(articles[k], "D"),
                                    pitch = this.GetValue_Double(articles[k], "pitch")
                                };
                            }
                            else if (way1_1 == true)
                            {
                                // pos is read before the slot is chosen and may be rewritten
                                // below, so the stored value can differ from the text in the file.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先

                                // For 1Way1, an unknown or empty pos falls to slot 0, the same
                                // slot as MAIN_TOP.
                                slot = 0;
                                // Example: pos "MAIN_BOTTOM" gives slot 1 and is stored unchanged.
                                if (strpos == "MAIN_TOP")
                                {
                                    slot = 0;
                                }
                                if (strpos == "MAIN_BOTTOM")
                                {
                                    slot = 1;
                                }
                                if (strpos == "TRANSVERSE_TOP")
                                {
                                    slot = 2;
                                }
                                if (strpos == "TRANSVERSE_BOTTOM")
                                {
                                    slot = 3;
                                }

                                // The spelling without the final E is accepted as the same
                                // position. It is rewritten to the full spelling so the model only
                                // ever holds the TRANSVERSE_ form.
                                if (strpos == "TRANSVERS_TOP")    // 大文字小文字で区別あり
                                {
                                    // Example: pos "TRANSVERS_BOTTOM" gets slot 3 and is stored as
                                    // "TRANSVERSE_BOTTOM", the same as an article written with the
                                    // full spelling.
                                    slot = 2;
                                    strpos = "TRANSVERSE_TOP";    // 読み込んだものは書き込む
                                }
                                if (strpos == "TRANSVERS_BOTTOM")    // 大文字小文字で区別あり
                                {
                                    slot = 3;
                                    strpos = "TRANSVERSE_BOTTOM";    // 読み込んだものは書き込む
                                }

                                // The case-insensitive checks run after the rewrite above, so a
                                // rewritten pos already matches TRANSVERSE_ here.
                                if (ReadUpLow == false)
                                {
                                    if (strpos.ToUpper() == "MAIN_TOP")
                                    {
                                        slot = 0;
                                    }
                                    if (strpos.ToUpper() == "MAIN_BOTTOM")
                                    {
                                        slot = 1;
                                    }
                                    // Case variants of the full transverse names, such as
                                    // "transverse_top", keep their file spelling in the stored
                                    // pos; only the spelling without the final E is rewritten.
                                    if (strpos.ToUpper() == "TRANSVERSE_TOP")
                                    {
                                        slot = 2;
                                    }
                                    if (strpos.ToUpper() == "TRANSVERSE_BOTTOM")
                                    {
                                        slot = 3;
                                    }

                                    // A lower-case spelling without the final E is also mapped and
                                    // rewritten, but only when ReadUpLow is false.
                                    if (strpos.ToUpper() == "TRANSVERS_TOP")    // 大文字小文字で区別あり
                                    {
                                        // Example: with ReadUpLow false, pos "transvers_top" gets
                                        // slot 2 and is stored as "TRANSVERSE_TOP". With ReadUpLow
                                        // true the same pos matches nothing and falls to slot 0
                                        // with its spelling kept.
                                        slot = 2;
                                        strpos = "TRANSVERSE_TOP";    // 読み込んだものは書き込む
                                    }
                                    if (strpos.ToUpper() == "TRANSVERS_BOTTOM")    // 大文字小文字で区別あり
                                    {
                                        slot = 3;
                                        strpos = "TRANSVERSE_BOTTOM";    // 読み込んだものは書き込む
                                    }
                                }

                                // The stored pos is the rewritten value, not the one read from the
                                // file.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[slot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_1Way1Class()
                                {
                                    pos = strpos,
                                    strength = this.GetValue_String(articles[k], "strength"),
                                    D = this.GetValue_String(articles[k], "D"),
                                    pitch = this.GetValue_Double(articles[k], "pitch")
                                };
                            }
                            else if (way1_2 == true)
                            {
                                // pos is read first because it both chooses the slot and, after a
                                // possible rewrite, is stored.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先

                                // For 1Way2, an unknown or empty pos falls to slot 0, the same
                                // slot as MAIN_BASE_TOP.
                                slot = 0;
                                // The slot order is main base top and bottom (0, 1), main tip top
                                // and bottom (2, 3), then transverse top and bottom (4, 5).
                                if (strpos == "MAIN_BASE_TOP")
                                {
                                    // Example: pos "MAIN_TIP_BOTTOM" gives slot 3, and pos
                                    // "TRANSVERSE_TOP" gives slot 4.
                                    slot = 0;
                                }
                                if (strpos == "MAIN_BASE_BOTTOM")
                                {
                                    slot = 1;
                                }
                                if (strpos == "MAIN_TIP_TOP")
                                {
                                    slot = 2;
                                }
                                if (strpos == "MAIN_TIP_BOTTOM")
                                {
                                    slot = 3;
                                }
                                if (strpos == "TRANSVERSE_TOP")
                                {
                                    slot = 4;
                                }
                                if (strpos == "TRANSVERSE_BOTTOM")
                                {
                                    slot = 5;
                                }

                                // As in 1Way1, the spelling without the final E maps to the
                                // transverse slots and is stored in its full spelling.
                                if (strpos == "TRANSVERS_TOP")    // 大文字小文字で区別あり
                                {
                                    // Example: pos "TRANSVERS_TOP" gets slot 4, the first
                                    // transverse slot in this layout rather than slot 2 as in
                                    // 1Way1, and is stored as "TRANSVERSE_TOP".
                                    slot = 4;
                                    strpos = "TRANSVERSE_TOP";    // 読み込んだものは書き込む
                                }
                                if (strpos == "TRANSVERS_BOTTOM")    // 大文字小文字で区別あり
                                {
                                    slot = 5;
                                    strpos = "TRANSVERSE_BOTTOM";    // 読み込んだものは書き込む
                                }

                                // These upper-cased checks only add matches and never reset slot,
                                // so with ReadUpLow false an unknown pos still ends in slot 0.
                                if (ReadUpLow == false)
                                {
                                    if (strpos.ToUpper() == "MAIN_BASE_TOP")
                                    {
                                        slot = 0;
                                    }
                                    if (strpos.ToUpper() == "MAIN_BASE_BOTTOM")
                                    {
                                        slot = 1;
                                    }
                                    if (strpos.ToUpper() == "MAIN_TIP_TOP")
                                    {
                                        slot = 2;
                                    }
                                    if (strpos.ToUpper() == "MAIN_TIP_BOTTOM")
                                    {
                                        slot = 3;
                                    }
                                    if (strpos.ToUpper() == "TRANSVERSE_TOP")
                                    {
                                        slot = 4;
                                    }
                                    if (strpos.ToUpper() == "TRANSVERSE_BOTTOM")
                                    {
                                        slot = 5;
                                    }

                                    // With ReadUpLow false, any case of the spelling without the
                                    // final E is also mapped and rewritten.
                                    if (strpos.ToUpper() == "TRANSVERS_TOP")    // 大文字小文字で区別あり
                                    {
                                        // Example: with ReadUpLow false, pos "transvers_bottom"
                                        // gets slot 5 and is stored as "TRANSVERSE_BOTTOM".
                                        slot = 4;
                                        strpos = "TRANSVERSE_TOP";    // 読み込んだものは書き込む
                                    }
                                    if (strpos.ToUpper() == "TRANSVERS_BOTTOM")    // 大文字小文字で区別あり
                                    {
                                        slot = 5;
                                        strpos = "TRANSVERSE_BOTTOM";    // 読み込んだものは書き込む
                                    }
                                }

                                // The array has six slots to match the six names above; two
                                // articles that end in the same slot replace each other, and the
                                // later one stays.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[slot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_1Way2Class()
                                {
                                    pos = strpos,
                                    strength = this.GetValue_String(articles[k], "strength"),
                                    D = this.GetValue_String(articles[k], "D"),
                                    pitch = this.GetValue_Double(articles[k], "pitch")
                                };
                            }
                            else if (open == true)
                            {
                                // pos is read first because it chooses the slot and is stored.
                                strpos = GetValue_String(articles[k], "pos");    // 代入が先

                                // The slot order is X, Y, then diagonal, each with top before
                                // bottom. For example, Y_BOTTOM is 3.
                                if (strpos == "X_TOP")
                                {
                                    // Unlike the other layouts, slot is not reset in this branch.
                                    // An Open article whose pos matches none of the six names
                                    // keeps the slot left by the previous article of this child,
                                    // or 0 for the first one. Example: DIAGONAL_TOP is 4.
                                    slot = 0;
                                }
                                if (strpos == "X_BOTTOM")
                                {
                                    slot = 1;
                                }
                                if (strpos == "Y_TOP")
                                {
                                    slot = 2;
                                }
                                if (strpos == "Y_BOTTOM")
                                {
                                    slot = 3;
                                }
                                if (strpos == "DIAGONAL_TOP")
                                {
                                    slot = 4;
                                }
                                if (strpos == "DIAGONAL_BOTTOM")
                                {
                                    slot = 5;
                                }
                                if (ReadUpLow == false)
                                {
                                    // With ReadUpLow false, any case of these names selects the
                                    // same slot.
                                    switch (strpos.ToUpper())
                                    {
                                        // This switch repeats the six checks above on the
                                        // upper-cased text; since it only assigns on a match, an
                                        // unknown pos leaves slot as it was.
                                        case "X_TOP":
                                            slot = 0;
                                            break;
                                        case "X_BOTTOM":
                                            slot = 1;
                                            break;
                                        case "Y_TOP":
                                            slot = 2;
                                            break;
                                        case "Y_BOTTOM":
                                            slot = 3;
                                            break;
                                        case "DIAGONAL_TOP":
                                            slot = 4;
                                            break;
                                        case "DIAGONAL_BOTTOM":
                                            slot = 5;
                                            break;
                                    }
                                }

                                // Open reinforcement keeps a bar count N and a length instead of a
                                // pitch.
                                instStbSecSlab_RC.StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[slot] = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBarArrangementSlab_RCClass.StbSecBarSlab_RC_OpenClass()
                                {
                                    pos = strpos,
                                    strength = this.GetValue_String(articles[k], "strength"),
                                    D = this.GetValue_String(articles[k], "D"),
                                    N = this.GetValue_Int(articles[k], "N"),
                                    length = this.GetValue_Double(articles[k], "length")
                                };
                            }
                        }
                    }
                }



                // ---------------------------------------
                //     StbModel.StbSections に部材断面を追加
                // ---------------------------------------

                StbModel.StbSections.StbSecSlabs_RC.Add(instStbSecSlab_RC);

            }



            // 認識できない属性

            for (int i = 0; i < StbSecSlab_RCs.Count; i++)
            {
                // This check always compares case-insensitively, whatever ReadUpLow is. A name
                // that differs from a known attribute only in case is never reported, even if the
                // reading above did not accept it.
                for (int j = 0; j < StbSecSlab_RCs[i].Attributes.Count; j++)
                {
                    // attRead starts true, meaning not recognised, and any known name clears it.
                    // The checks only report: slabs with unknown attributes were already added to
                    // the model above, and nothing is removed.
                    Boolean attRead = true;

                    // Passing true as the third argument of string.Compare ignores case, so "ID"
                    // or "Id" also count as known here.
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "id", true) == 0)
                    {
                        attRead = false;
                    }
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "guid", true) == 0)
                    {
                        attRead = false;
                    }
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "name", true) == 0)
                    {
                        attRead = false;
                    }
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "isFoundation", true) == 0)
                    {
                        attRead = false;
                    }
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "isEarthen", true) == 0)
                    {
                        attRead = false;
                    }
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "isCanti", true) == 0)
                    {
                        attRead = false;
                    }
                    // These seven names match the attributes read in the reading loop; an
                    // attribute added to the reading loop but not to this list would be reported
                    // as unknown.
                    if (string.Compare(StbSecSlab_RCs[i].Attributes[j].Name, "strength_concrete", true) == 0)
                    {
                        attRead = false;
                    }

                    // 上記の属性以外
                    if (attRead == true)
                    {
                        // Unknown attributes are only reported. Reading the file goes on.
                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].Attributes[j].Name + "]"); // Err-MSG
                    }
                }

                // The children of each slab are checked against the two kinds read above, and then
                // their own children and attributes are checked too.
                for (int j = 0; j < StbSecSlab_RCs[i].ChildNodes.Count; j++)
                {
                    // attRead is declared anew for each child and then reused for the
                    // grandchildren and their attributes below, being set back to true before each
                    // check.
                    Boolean attRead = true;

                    // Any child node whose Name is neither of these two is reported, non-element
                    // nodes included; a comment node, for example, has the Name "#comment".
                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].Name, "StbSecFigureSlab_RC", true) == 0)
                    {
                        attRead = false;
                    }
                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].Name, "StbSecBarArrangementSlab_RC", true) == 0)
                    {
                        attRead = false;
                    }

                    // 上記の属性以外
                    if (attRead == true)
                    {
                        // The message holds only the child's name; the attributes and children of
                        // such a child are not checked further.
                        AddErr(elmName + "に認識できない子要素があります。[" + StbSecSlab_RCs[i].ChildNodes[j].Name + "]"); // Err-MSG
                    }

                    // Only the children of a recognised figure element are checked further. An
                    // unknown child is reported but not examined inside.
                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].Name, "StbSecFigureSlab_RC", true) == 0)
                    {
                        // Only the articles of the figure element are checked here; the figure
                        // element's own attributes are not examined at all.
                        for (int k = 0; k < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            attRead = true;

                            // The three names are the shapes the reading pass accepts, compared
                            // here without regard to case.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlab_RC_Straight", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlab_RC_Taper", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlab_RC_Haunch", true) == 0)
                            {
                                attRead = false;
                            }

                            // 上記の属性以外
                            if (attRead == true)
                            {
                                AddErr(elmName + "に認識できない子要素があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name + "]"); // Err-MSG
                            }

                            // A Straight article is expected to carry only depth.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlab_RC_Straight", true) == 0)
                            {
                                // depth is the only attribute read from a Straight article, so any
                                // other attribute, pos included, is reported.
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "depth", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }
                                }
                            }
                            // Taper and Haunch articles are expected to carry only pos and depth.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlab_RC_Taper", true) == 0)
                            {
                                // Taper articles allow pos and depth, the two values read into
                                // each taper slot.
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "depth", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }

                                }
                            }
                            // Haunch articles are checked against the same two names as Taper,
                            // matching the two values stored per haunch slot.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlab_RC_Haunch", true) == 0)
                            {
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "depth", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }

                                }
                            }
                        }
                    }

                    // The arrangement element itself is expected to carry only the two cover
                    // depths.
                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].Name, "StbSecBarArrangementSlab_RC", true) == 0)
                    {
                        // These two names are the cover depths read when the arrangement container
                        // is rebuilt; any other attribute on the arrangement element is reported.
                        for (int k = 0; k < StbSecSlab_RCs[i].ChildNodes[j].Attributes.Count; k++)
                        {
                            attRead = true;

                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].Attributes[k].Name, "depth_cover_top", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].Attributes[k].Name, "depth_cover_bottom", true) == 0)
                            {
                                attRead = false;
                            }

                            // 上記の属性以外
                            if (attRead == true)
                            {
                                AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].Attributes[k].Name + "]"); // Err-MSG
                            }
                        }

                        // Every article kind is checked here, even when a slab mixes kinds,
                        // because this check does not use the flags from the reading pass.
                        for (int k = 0; k < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            attRead = true;

                            // The five names are the layouts the reading pass recognises, compared
                            // without regard to case. A child that mixes layouts passes this check
                            // even though the reading pass stores all its articles under one
                            // layout.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_Standard", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_2Way", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_1Way1", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_1Way2", true) == 0)
                            {
                                attRead = false;
                            }
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_Open", true) == 0)
                            {
                                attRead = false;
                            }

                            // 上記の属性以外
                            if (attRead == true)
                            {
                                AddErr(elmName + "に認識できない子要素があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name + "]"); // Err-MSG
                            }

                            // Standard, 2Way, 1Way1 and 1Way2 articles share the attribute set
                            // pos, strength, D and pitch.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_Standard", true) == 0)
                            {
                                // For each known layout, the article's own attributes are then
                                // compared with the names read for that layout.
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "strength", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "D", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pitch", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }
                                }
                            }
                            // 2Way uses the same four names as Standard, matching the four fields
                            // stored per 2Way slot.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_2Way", true) == 0)
                            {
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "strength", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "D", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pitch", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }
                                }
                            }
                            // 1Way1 is checked against the same four names; a pos that was
                            // rewritten while reading is checked here only as an attribute name,
                            // not by its value.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_1Way1", true) == 0)
                            {
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "strength", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "D", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pitch", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }
                                }
                            }
                            // 1Way2 likewise allows only pos, strength, D and pitch.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_1Way2", true) == 0)
                            {
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "strength", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "D", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pitch", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }
                                }
                            }
                            // Open articles use N and length in place of pitch, matching the
                            // fields read above.
                            if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlab_RC_Open", true) == 0)
                            {
                                for (int m = 0; m < StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes.Count; m++)
                                {
                                    attRead = true;

                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "pos", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "strength", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "D", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    // N and length are the two fields read for Open in place of
                                    // pitch, so a pitch attribute on an Open article is reported
                                    // as unknown.
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "N", true) == 0)
                                    {
                                        attRead = false;
                                    }
                                    if (string.Compare(StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name, "length", true) == 0)
                                    {
                                        attRead = false;
                                    }

                                    // 上記の属性以外
                                    if (attRead == true)
                                    {
                                        // Like every message here, this one is added with AddErr
                                        // and reading continues; once this loop ends, the method
                                        // reports 100 for this section.
                                        AddErr(elmName + "に認識できない属性があります。[" + StbSecSlab_RCs[i].ChildNodes[j].ChildNodes[k].Attributes[m].Name + "]"); // Err-MSG
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // 処理終了
            ReadStatus_Progress(elmName + " 読み込み", 100);
        }
    }
}
