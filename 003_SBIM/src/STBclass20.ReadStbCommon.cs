/*
 * Loads the StbCommon block of an XML document into this class's StbCommon object, then reports
 * every attribute and child element name it does not expect. The work is done in two passes. The
 * first pass copies four attributes from the first StbCommon element. It also builds one typed
 * entry per matching element for the reinforcement-strength list and for each of the fifteen
 * apply-condition kinds, appending to lists that may already hold entries. The second pass walks
 * the raw node tree under each StbCommon element and passes each unexpected name to add_Unknown.
 * elmName is set first because pGauge and every add_Unknown message are built from it.
 */
using System.CodeDom.Compiler;
using System.Xml;

public partial class STBclass20
{
    //=====================================================================================
    //"StbCommon"(共通情報)入力
    private void ReadStbCommon(XmlDocument doc)
    {
        // elmName is a field, not a local. The pGauge labels and every add_Unknown message below
        // read it, so it is assigned before anything else. Any message built after this point
        // names this block until another reader overwrites elmName.
        elmName = "共通情報(StbCommon)";

        // Progress is reported at 0 before any lookup. The matching report at 100 sits inside the
        // StbCommon branch at the very end, so a document with no StbCommon element gets only this
        // 0 report.
        this.pGauge( elmName + " 読み込み", 0);
      
        //----------タグ情報の取得
        XmlNodeList x_StbCommon = this.getElementsByTagName(doc, "StbCommon");

        // All sixteen lookups pass doc as the search root, not the StbCommon node. This method
        // therefore does not itself limit the matches to descendants of StbCommon; which elements
        // come back is decided by getElementsByTagName. The lookups run up front even when
        // StbCommon is absent, and in that case their results are never used.
        XmlNodeList x_StbCommon_StbReinforcementStrength = this.getElementsByTagName(doc, "StbReinforcementStrength");
        XmlNodeList x_StbCommon_StbColumn_RC_RebarPositionApply = this.getElementsByTagName(doc, "StbColumn_RC_RebarPositionApply");
        XmlNodeList x_StbCommon_StbColumn_RC_BarSpacingApply = this.getElementsByTagName(doc, "StbColumn_RC_BarSpacingApply");
        XmlNodeList x_StbCommon_StbColumn_SRC_RebarPositionApply = this.getElementsByTagName(doc, "StbColumn_SRC_RebarPositionApply");
        XmlNodeList x_StbCommon_StbColumn_SRC_BarSpacingApply = this.getElementsByTagName(doc, "StbColumn_SRC_BarSpacingApply");
        XmlNodeList x_StbCommon_StbBeam_RC_RebarPositionApply = this.getElementsByTagName(doc, "StbBeam_RC_RebarPositionApply");
        XmlNodeList x_StbCommon_StbBeam_RC_BarWebApply = this.getElementsByTagName(doc, "StbBeam_RC_BarWebApply");
        XmlNodeList x_StbCommon_StbBeam_RC_BarSpacingApply = this.getElementsByTagName(doc, "StbBeam_RC_BarSpacingApply");
        XmlNodeList x_StbCommon_StbBeam_SRC_RebarPositionApply = this.getElementsByTagName(doc, "StbBeam_SRC_RebarPositionApply");
        XmlNodeList x_StbCommon_StbBeam_SRC_BarWebApply = this.getElementsByTagName(doc, "StbBeam_SRC_BarWebApply");
        XmlNodeList x_StbCommon_StbBeam_SRC_BarSpacingApply = this.getElementsByTagName(doc, "StbBeam_SRC_BarSpacingApply");
        XmlNodeList x_StbCommon_StbSlab_RC_BarPositionApply = this.getElementsByTagName(doc, "StbSlab_RC_BarPositionApply");
        XmlNodeList x_StbCommon_StbWall_RC_BarPositionApply = this.getElementsByTagName(doc, "StbWall_RC_BarPositionApply");
        XmlNodeList x_StbCommon_StbFoundation_RC_BarPositionApply = this.getElementsByTagName(doc, "StbFoundation_RC_BarPositionApply");
        XmlNodeList x_StbCommon_StbPile_RC_BarPositionApply = this.getElementsByTagName(doc, "StbPile_RC_BarPositionApply");
        XmlNodeList x_StbCommon_StbParapet_RC_BarPositionApply = this.getElementsByTagName(doc, "StbParapet_RC_BarPositionApply");
       
        //【StbCommon】
        if (x_StbCommon.Count > 0)
        {
            // StbCommon is created only while it is still null. An object left by an earlier call
            // is kept: its four string fields are overwritten and its lists are appended to. A
            // second call on the same document therefore stores every strength and apply-condition
            // entry again, while guid and the other strings just hold the latest values read.
            if(StbCommon == null)
            {
                // A fresh StbCommonClass starts with whatever its constructor sets. The two list
                // wrappers are each tested for null below rather than assumed, so this method
                // works whether or not that constructor creates them.
                StbCommon = new StbCommonClass();
            }
            // Only the first StbCommon element supplies these four strings. When a document holds
            // several StbCommon elements, the others are not read here, although the check pass
            // below still inspects every one of them. strength_concrete is kept as text and is not
            // parsed into a number.
            StbCommon.guid =                            getNodeAttributeString(x_StbCommon[0], "guid");
            StbCommon.project_name =                    getNodeAttributeString(x_StbCommon[0], "project_name");
            StbCommon.app_name =                        getNodeAttributeString(x_StbCommon[0], "app_name");
            StbCommon.strength_concrete =               getNodeAttributeString(x_StbCommon[0], "strength_concrete");
            //【StbReinforcementStrengthList】
            if(StbCommon.StbReinforcementStrengthList == null)
            {
                // The wrapper is created here only if missing. The Add at the end of the loop
                // relies on StbReinforcementStrengthListClass leaving its StbReinforcementStrength
                // collection non-null on construction, because this method never assigns that
                // collection itself.
                StbCommon.StbReinforcementStrengthList = new StbCommonClass.StbReinforcementStrengthListClass();
            }
            // The Count test only skips an empty loop. With zero matches the wrapper still exists
            // and stays empty, or keeps earlier entries, so code that runs after a successful read
            // can reach StbCommon.StbReinforcementStrengthList without a null check.
            if (x_StbCommon_StbReinforcementStrength.Count > 0)
            {
                // Entries are appended in the order the lookup returns them. Index i in the stored
                // list matches index i in x_StbCommon_StbReinforcementStrength only when the
                // stored list started empty. For example, with two earlier entries and three
                // matches, match 0 lands at stored index 2 and match 2 at index 4.
                for (int i = 0; i < x_StbCommon_StbReinforcementStrength.Count; i++)
                {
                    // D and strength are both kept as raw strings, and no pairing or duplicate
                    // test is made. Two elements with the same D value give two separate entries,
                    // and a consumer searching by D sees whichever it reaches first.
                    StbCommonClass.StbReinforcementStrengthListClass.StbReinforcementStrengthClass
                        StbCommonX_StbReinforcementStrength = 
                        new StbCommonClass.StbReinforcementStrengthListClass.StbReinforcementStrengthClass()
                        {
                            D                               = getNodeAttributeString(x_StbCommon_StbReinforcementStrength[i], "D"),
                            strength                        = getNodeAttributeString(x_StbCommon_StbReinforcementStrength[i], "strength"),
                        };
                    StbCommon.StbReinforcementStrengthList.StbReinforcementStrength.Add(StbCommonX_StbReinforcementStrength);
                }
            }
            //【StbApplyConditionsList】
            if (StbCommon.StbApplyConditionsList == null)
            {
                // Same create-if-missing rule as the strength list. After this line the wrapper
                // for all fifteen condition kinds exists, whatever the document holds. Each Add
                // below relies on that kind's inner collection already being non-null.
                StbCommon.StbApplyConditionsList = new StbCommonClass.StbApplyConditionsListClass();
            }
            // Each of the fifteen blocks that follow has one shape: loop over one tag list, build
            // one typed object from that element's attributes, and append it to the collection of
            // the same name. Adding a new condition kind needs three matching edits: a lookup
            // above, a block here, and its name in the check pass below. Without the last, its
            // elements would be read and still reported as unknown.
            if (x_StbCommon_StbColumn_RC_RebarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbColumn_RC_RebarPositionApply.Count; i++)
                {
                    // set_default is read with an explicit fallback of false, so an element
                    // without that attribute is stored as not default. The four lengths go through
                    // getNodeAttributeDouble with no fallback argument, so that helper decides
                    // what a missing or non-numeric value becomes.
                    StbCommonClass.StbApplyConditionsListClass.StbColumn_RC_RebarPositionApplyClass
                        StbCommonX_StbColumn_RC_RebarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbColumn_RC_RebarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbColumn_RC_RebarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbColumn_RC_RebarPositionApply[i], "depth_cover"),
                            interval                        = this.getNodeAttributeDouble(x_StbCommon_StbColumn_RC_RebarPositionApply[i], "interval"),
                            center                          = this.getNodeAttributeDouble(x_StbCommon_StbColumn_RC_RebarPositionApply[i], "center"),
                            length_to_center                = this.getNodeAttributeDouble(x_StbCommon_StbColumn_RC_RebarPositionApply[i], "length_to_center"),
                        };
                    StbCommon.StbApplyConditionsList.StbColumn_RC_RebarPositionApply.Add(StbCommonX_StbColumn_RC_RebarPositionApply);
                }
            }
            // Bar-spacing conditions mix three value types: D_bar_spacing is kept as a string,
            // pitch_bar_spacing as a double, and the two counts as ints. D-prefixed values stay
            // text here, as D does in the strength list.
            if (x_StbCommon_StbColumn_RC_BarSpacingApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbColumn_RC_BarSpacingApply.Count; i++)
                {
                    // Column spacing carries separate X and Y counts, while the beam spacing
                    // blocks further down carry a single N_bar_spacing. The check pass keeps the
                    // same split and accepts N_bar_spacing_X and N_bar_spacing_Y only on the two
                    // column spacing elements.
                    StbCommonClass.StbApplyConditionsListClass.StbColumn_RC_BarSpacingApplyClass
                        StbCommonX_StbColumn_RC_BarSpacingApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbColumn_RC_BarSpacingApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbColumn_RC_BarSpacingApply[i], "set_default", false),
                            D_bar_spacing                   = getNodeAttributeString(x_StbCommon_StbColumn_RC_BarSpacingApply[i], "D_bar_spacing"),
                            pitch_bar_spacing               = this.getNodeAttributeDouble(x_StbCommon_StbColumn_RC_BarSpacingApply[i], "pitch_bar_spacing"),
                            N_bar_spacing_X                 = getNodeAttributeInt(x_StbCommon_StbColumn_RC_BarSpacingApply[i], "N_bar_spacing_X"),
                            N_bar_spacing_Y                 = getNodeAttributeInt(x_StbCommon_StbColumn_RC_BarSpacingApply[i], "N_bar_spacing_Y"),
                        };
                    StbCommon.StbApplyConditionsList.StbColumn_RC_BarSpacingApply.Add(StbCommonX_StbColumn_RC_BarSpacingApply);
                }
            }
            // The SRC column blocks read exactly the same attributes as the RC column blocks but
            // fill their own collections. An element's kind is fixed by its tag name alone, never
            // by its contents.
            if (x_StbCommon_StbColumn_SRC_RebarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbColumn_SRC_RebarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbColumn_SRC_RebarPositionApplyClass
                        StbCommonX_StbColumn_SRC_RebarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbColumn_SRC_RebarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbColumn_SRC_RebarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbColumn_SRC_RebarPositionApply[i], "depth_cover"),
                            interval                        = this.getNodeAttributeDouble(x_StbCommon_StbColumn_SRC_RebarPositionApply[i], "interval"),
                            center                          = this.getNodeAttributeDouble(x_StbCommon_StbColumn_SRC_RebarPositionApply[i], "center"),
                            length_to_center                = this.getNodeAttributeDouble(x_StbCommon_StbColumn_SRC_RebarPositionApply[i], "length_to_center"),
                        };
                    StbCommon.StbApplyConditionsList.StbColumn_SRC_RebarPositionApply.Add(StbCommonX_StbColumn_SRC_RebarPositionApply);
                }
            }
            if (x_StbCommon_StbColumn_SRC_BarSpacingApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbColumn_SRC_BarSpacingApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbColumn_SRC_BarSpacingApplyClass
                        StbCommonX_StbColumn_SRC_BarSpacingApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbColumn_SRC_BarSpacingApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbColumn_SRC_BarSpacingApply[i], "set_default", false),
                            D_bar_spacing                   = getNodeAttributeString(x_StbCommon_StbColumn_SRC_BarSpacingApply[i], "D_bar_spacing"),
                            pitch_bar_spacing               = this.getNodeAttributeDouble(x_StbCommon_StbColumn_SRC_BarSpacingApply[i], "pitch_bar_spacing"),
                            N_bar_spacing_X                 = getNodeAttributeInt(x_StbCommon_StbColumn_SRC_BarSpacingApply[i], "N_bar_spacing_X"),
                            N_bar_spacing_Y                 = getNodeAttributeInt(x_StbCommon_StbColumn_SRC_BarSpacingApply[i], "N_bar_spacing_Y"),
                        };
                    StbCommon.StbApplyConditionsList.StbColumn_SRC_BarSpacingApply.Add(StbCommonX_StbColumn_SRC_BarSpacingApply);
                }
            }
            // Beam position conditions split cover into depth_cover_side and
            // depth_cover_top_bottom instead of the single depth_cover used for columns. This RC
            // block reads center_side only, while the SRC beam block further down also reads
            // center_top_bottom.
            if (x_StbCommon_StbBeam_RC_RebarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbBeam_RC_RebarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_RebarPositionApplyClass
                        StbCommonX_StbBeam_RC_RebarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_RebarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbBeam_RC_RebarPositionApply[i], "set_default", false),
                            depth_cover_side                = this.getNodeAttributeDouble(x_StbCommon_StbBeam_RC_RebarPositionApply[i], "depth_cover_side"),
                            depth_cover_top_bottom          = this.getNodeAttributeDouble(x_StbCommon_StbBeam_RC_RebarPositionApply[i], "depth_cover_top_bottom"),
                            interval                        = this.getNodeAttributeDouble(x_StbCommon_StbBeam_RC_RebarPositionApply[i], "interval"),
                            center_side                     = this.getNodeAttributeDouble(x_StbCommon_StbBeam_RC_RebarPositionApply[i], "center_side"),
                            length_to_center                = this.getNodeAttributeDouble(x_StbCommon_StbBeam_RC_RebarPositionApply[i], "length_to_center"),
                        };
                    StbCommon.StbApplyConditionsList.StbBeam_RC_RebarPositionApply.Add(StbCommonX_StbBeam_RC_RebarPositionApply);
                }
            }
            // Web-bar conditions hold a bar string D_web and an int count N_web, and set_default
            // again falls back to false when absent.
            if (x_StbCommon_StbBeam_RC_BarWebApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbBeam_RC_BarWebApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_BarWebApplyClass
                        StbCommonX_StbBeam_RC_BarWebApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_BarWebApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbBeam_RC_BarWebApply[i], "set_default", false),
                            D_web                           = getNodeAttributeString(x_StbCommon_StbBeam_RC_BarWebApply[i], "D_web"),
                            N_web                           = getNodeAttributeInt(x_StbCommon_StbBeam_RC_BarWebApply[i], "N_web"),
                        };
                    StbCommon.StbApplyConditionsList.StbBeam_RC_BarWebApply.Add(StbCommonX_StbBeam_RC_BarWebApply);
                }
            }
            // Beam spacing holds one count, N_bar_spacing, read as an int alongside the string
            // D_bar_spacing and the double pitch_bar_spacing. The SRC version lists the same three
            // in a different initializer order, which does not change what is stored.
            if (x_StbCommon_StbBeam_RC_BarSpacingApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbBeam_RC_BarSpacingApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_BarSpacingApplyClass
                        StbCommonX_StbBeam_RC_BarSpacingApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_BarSpacingApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbBeam_RC_BarSpacingApply[i], "set_default", false),
                            D_bar_spacing                   = getNodeAttributeString(x_StbCommon_StbBeam_RC_BarSpacingApply[i], "D_bar_spacing"),
                            N_bar_spacing                   = getNodeAttributeInt(x_StbCommon_StbBeam_RC_BarSpacingApply[i], "N_bar_spacing"),
                            pitch_bar_spacing               = this.getNodeAttributeDouble(x_StbCommon_StbBeam_RC_BarSpacingApply[i], "pitch_bar_spacing"),
                        };
                    StbCommon.StbApplyConditionsList.StbBeam_RC_BarSpacingApply.Add(StbCommonX_StbBeam_RC_BarSpacingApply);
                }
            }
            // The SRC beam position block reads seven attributes, the most of any kind, adding
            // center_top_bottom to the set read for the RC beam.
            if (x_StbCommon_StbBeam_SRC_RebarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbBeam_SRC_RebarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_RebarPositionApplyClass
                        StbCommonX_StbBeam_SRC_RebarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_RebarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "set_default", false),
                            depth_cover_side                = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "depth_cover_side"),
                            depth_cover_top_bottom          = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "depth_cover_top_bottom"),
                            interval                        = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "interval"),
                            center_side                     = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "center_side"),
                            center_top_bottom               = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "center_top_bottom"),
                            length_to_center                = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_RebarPositionApply[i], "length_to_center"),
                        };
                    StbCommon.StbApplyConditionsList.StbBeam_SRC_RebarPositionApply.Add(StbCommonX_StbBeam_SRC_RebarPositionApply);
                }
            }
            // The SRC web block mirrors the RC web block field for field and differs only in its
            // source tag list and target collection.
            if (x_StbCommon_StbBeam_SRC_BarWebApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbBeam_SRC_BarWebApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_BarWebApplyClass
                        StbCommonX_StbBeam_SRC_BarWebApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_BarWebApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbBeam_SRC_BarWebApply[i], "set_default", false),
                            D_web                           = getNodeAttributeString(x_StbCommon_StbBeam_SRC_BarWebApply[i], "D_web"),
                            N_web                           = getNodeAttributeInt(x_StbCommon_StbBeam_SRC_BarWebApply[i], "N_web"),
                        };
                    StbCommon.StbApplyConditionsList.StbBeam_SRC_BarWebApply.Add(StbCommonX_StbBeam_SRC_BarWebApply);
                }
            }
            if (x_StbCommon_StbBeam_SRC_BarSpacingApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbBeam_SRC_BarSpacingApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_BarSpacingApplyClass
                        StbCommonX_StbBeam_SRC_BarSpacingApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_BarSpacingApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbBeam_SRC_BarSpacingApply[i], "set_default", false),
                            D_bar_spacing                   = getNodeAttributeString(x_StbCommon_StbBeam_SRC_BarSpacingApply[i], "D_bar_spacing"),
                            pitch_bar_spacing               = this.getNodeAttributeDouble(x_StbCommon_StbBeam_SRC_BarSpacingApply[i], "pitch_bar_spacing"),
                            N_bar_spacing                   = getNodeAttributeInt(x_StbCommon_StbBeam_SRC_BarSpacingApply[i], "N_bar_spacing"),
                        };
                    StbCommon.StbApplyConditionsList.StbBeam_SRC_BarSpacingApply.Add(StbCommonX_StbBeam_SRC_BarSpacingApply);
                }
            }
            // Slab, wall, foundation, pile and parapet conditions each hold only set_default and
            // depth_cover. The five blocks differ only in which tag list they read and which
            // collection they append to.
            if (x_StbCommon_StbSlab_RC_BarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbSlab_RC_BarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbSlab_RC_BarPositionApplyClass
                        StbCommonX_StbSlab_RC_BarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbSlab_RC_BarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbSlab_RC_BarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbSlab_RC_BarPositionApply[i], "depth_cover"),
                        };
                    StbCommon.StbApplyConditionsList.StbSlab_RC_BarPositionApply.Add(StbCommonX_StbSlab_RC_BarPositionApply);
                }
            }
            if (x_StbCommon_StbWall_RC_BarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbWall_RC_BarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbWall_RC_BarPositionApplyClass
                        StbCommonX_StbWall_RC_BarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbWall_RC_BarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbWall_RC_BarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbWall_RC_BarPositionApply[i], "depth_cover"),
                        };
                    StbCommon.StbApplyConditionsList.StbWall_RC_BarPositionApply.Add(StbCommonX_StbWall_RC_BarPositionApply);
                }
            }
            if (x_StbCommon_StbFoundation_RC_BarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbFoundation_RC_BarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbFoundation_RC_BarPositionApplyClass
                        StbCommonX_StbFoundation_RC_BarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbFoundation_RC_BarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbFoundation_RC_BarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbFoundation_RC_BarPositionApply[i], "depth_cover"),
                        };
                    StbCommon.StbApplyConditionsList.StbFoundation_RC_BarPositionApply.Add(StbCommonX_StbFoundation_RC_BarPositionApply);
                }
            }
            if (x_StbCommon_StbPile_RC_BarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbPile_RC_BarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbPile_RC_BarPositionApplyClass
                        StbCommonX_StbPile_RC_BarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbPile_RC_BarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbPile_RC_BarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbPile_RC_BarPositionApply[i], "depth_cover"),
                        };
                    StbCommon.StbApplyConditionsList.StbPile_RC_BarPositionApply.Add(StbCommonX_StbPile_RC_BarPositionApply);
                }
            }
            if (x_StbCommon_StbParapet_RC_BarPositionApply.Count > 0)
            {
                for (int i = 0; i < x_StbCommon_StbParapet_RC_BarPositionApply.Count; i++)
                {
                    StbCommonClass.StbApplyConditionsListClass.StbParapet_RC_BarPositionApplyClass
                        StbCommonX_StbParapet_RC_BarPositionApply =
                        new StbCommonClass.StbApplyConditionsListClass.StbParapet_RC_BarPositionApplyClass()
                        {
                            set_default                     = this.getNodeAttributeBoolean(x_StbCommon_StbParapet_RC_BarPositionApply[i], "set_default", false),
                            depth_cover                     = this.getNodeAttributeDouble(x_StbCommon_StbParapet_RC_BarPositionApply[i], "depth_cover"),
                        };
                    StbCommon.StbApplyConditionsList.StbParapet_RC_BarPositionApply.Add(StbCommonX_StbParapet_RC_BarPositionApply);
                }
            }
            //不正タグチェック
            for (int k = 0; k < x_StbCommon.Count; k++)
            {
                //属性のチェック
                for (int a = 0; a < x_StbCommon[k].Attributes.Count; a++)
                {
                    // flg starts true, and each comparison that matches an accepted name clears
                    // it, so an attribute is reported only when none of the four match. ignoreCase
                    // is true, so an attribute written as GUID or Project_Name counts as known in
                    // this check. For example, an attribute named version leaves flg true and
                    // produces exactly one message ending in [version].
                    bool flg = true;
                    if (string.Compare(x_StbCommon[k].Attributes[a].Name, "guid", true) == 0) flg = false;
                    if (string.Compare(x_StbCommon[k].Attributes[a].Name, "project_name", true) == 0) flg = false;
                    if (string.Compare(x_StbCommon[k].Attributes[a].Name, "app_name", true) == 0) flg = false;
                    if (string.Compare(x_StbCommon[k].Attributes[a].Name, "strength_concrete", true) == 0) flg = false;
                    if (flg)
                    {
                        // The message is elmName, a fixed phrase saying an unrecognized attribute
                        // exists, and the offending name in brackets. add_Unknown is called once
                        // per unknown attribute, so three unexpected attributes on one StbCommon
                        // element give three separate messages, and each StbCommon element is
                        // checked on its own.
                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].Attributes[a].Name + "]");
                    }
                }
                //直下の子要素のチェック
                for (int c = 0; c < x_StbCommon[k].ChildNodes.Count; c++)
                {
                    // ChildNodes lists every node kind, not only elements. A comment or text node
                    // placed directly inside StbCommon is compared by its DOM name, such as
                    // #comment or #text, and is reported through the same unknown-child message.
                    bool flg = true;
                    // Only StbReinforcementStrengthList and StbApplyConditionsList are accepted
                    // directly under StbCommon. The reading pass never looks at these two wrapper
                    // elements themselves, only at the tags found inside them.
                    if (string.Compare(x_StbCommon[k].ChildNodes[c].Name, "StbReinforcementStrengthList", true) == 0) flg = false;
                    if (string.Compare(x_StbCommon[k].ChildNodes[c].Name, "StbApplyConditionsList", true) == 0) flg = false;
                    if (flg)
                    {
                        // An unknown child is reported but never descended into. Only the two
                        // accepted names lead to a deeper check below, so its own attributes and
                        // children go uninspected.
                        this.add_Unknown(elmName + "に認識できない子要素があります。[" + x_StbCommon[k].ChildNodes[c].Name + "]");
                    }
                    //下位の子要素のチェック
                    if (string.Compare(x_StbCommon[k].ChildNodes[c].Name, "StbReinforcementStrengthList", true) == 0)
                    {
                        // Only the direct children of StbReinforcementStrengthList are inspected.
                        // Anything nested inside a StbReinforcementStrength element is not
                        // examined by this pass.
                        for (int d = 0; d < x_StbCommon[k].ChildNodes[c].ChildNodes.Count; d++)
                        {
                            // flg is reused from the enclosing child check. Resetting it to true
                            // here keeps the earlier verdict for the parent from carrying over to
                            // this grandchild.
                            flg = true;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbReinforcementStrength", true) == 0) flg = false;
                            if (flg)
                            {
                                // The reported name is the grandchild's own, and the phrase is the
                                // same one used for direct children, so the message does not say
                                // which list the element sat in.
                                this.add_Unknown(elmName + "に認識できない子要素があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name + "]");
                            }
                            //属性のチェック
                            for (int a = 0; x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes != null && a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                            {
                                flg = true;
                                // Attributes are checked against D and strength even when the
                                // grandchild was just reported as unknown. An unexpected element
                                // inside this list can therefore produce both a child message and
                                // one attribute message per attribute other than D or strength.
                                if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D", true) == 0) flg = false;
                                if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "strength", true) == 0) flg = false;
                                if (flg)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                }
                            }
                        }
                    }
                    // This is a separate test, not an else branch. A name cannot equal both list
                    // names, so at most one of the two deeper checks runs for any given child.
                    if (string.Compare(x_StbCommon[k].ChildNodes[c].Name, "StbApplyConditionsList", true) == 0)
                    {
                        // Each grandchild is first checked against the fifteen accepted condition
                        // names. If its name matches one, its attributes are then checked against
                        // that kind's own allowed set. An unknown grandchild gets only the child
                        // message, because none of the attribute blocks below match its name.
                        for (int d = 0; d < x_StbCommon[k].ChildNodes[c].ChildNodes.Count; d++)
                        {
                            // The fifteen comparisons only ever clear flg, so their order has no
                            // effect. Pile and parapet appear here in the opposite order from the
                            // reading pass without changing any result.
                            flg = true;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_RC_RebarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_RC_BarSpacingApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_SRC_RebarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_SRC_BarSpacingApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_RC_RebarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_RC_BarWebApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_RC_BarSpacingApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_SRC_RebarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_SRC_BarWebApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_SRC_BarSpacingApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbSlab_RC_BarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbWall_RC_BarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbFoundation_RC_BarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbParapet_RC_BarPositionApply", true) == 0) flg = false;
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbPile_RC_BarPositionApply", true) == 0) flg = false;
                            if (flg)
                            {
                                // As with the strength list, only the grandchild's name is
                                // reported, not the StbApplyConditionsList it sits in.
                                this.add_Unknown(elmName + "に認識できない子要素があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name + "]");
                            }
                            //属性のチェック
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_RC_RebarPositionApply", true) == 0)
                            {
                                // These blocks need no null guard on Attributes. A grandchild
                                // reaches one only when its Name equals a condition tag, and only
                                // element nodes carry such a name, so its attribute collection
                                // exists.
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    // The accepted names here match the five attributes read for
                                    // this kind in the first pass. The two lists must stay in
                                    // step: an attribute read above but missing here would be
                                    // stored and still reported as unknown.
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "interval", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "center", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "length_to_center", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // Column spacing accepts N_bar_spacing_X and N_bar_spacing_Y but not
                            // the plain N_bar_spacing used on beams. A beam-style count on a
                            // column spacing element is therefore reported as unknown.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_RC_BarSpacingApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_bar_spacing_X", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_bar_spacing_Y", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // SRC column position conditions accept the same five names as the RC
                            // column position block above.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_SRC_RebarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "interval", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "center", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "length_to_center", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // SRC column spacing accepts the same five names as RC column spacing,
                            // including the separate X and Y counts.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbColumn_SRC_BarSpacingApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_bar_spacing_X", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_bar_spacing_Y", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // Beam position conditions accept separate side and top_bottom cover
                            // names. A bare depth_cover, as used on columns and the five simpler
                            // member kinds, is reported as unknown here.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_RC_RebarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover_side", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover_top_bottom", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "interval", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "center_side", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "center_top_bottom", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "length_to_center", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // Web conditions accept only set_default, D_web and N_web, which are
                            // the three fields the first pass reads for them.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_RC_BarWebApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D_web", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_web", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // Beam spacing accepts a single N_bar_spacing. A column-style
                            // N_bar_spacing_X or N_bar_spacing_Y on these elements is reported.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_RC_BarSpacingApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_bar_spacing", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // SRC beam position accepts the same seven names as the RC beam
                            // position block, so the two differ only in tag name here.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_SRC_RebarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover_side", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover_top_bottom", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "interval", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "center_side", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "center_top_bottom", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "length_to_center", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // The SRC web check repeats the RC web check with the same three
                            // accepted names.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_SRC_BarWebApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D_web", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_web", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // SRC beam spacing accepts the same four names as RC beam spacing.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbBeam_SRC_BarSpacingApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "N_bar_spacing", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            // The five member kinds from slab to parapet share one accepted pair,
                            // set_default and depth_cover. Any other attribute on them, such as
                            // interval or depth_cover_side, is reported.
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbSlab_RC_BarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbWall_RC_BarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbFoundation_RC_BarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbPile_RC_BarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                            if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Name, "StbParapet_RC_BarPositionApply", true) == 0)
                            {
                                for (int a = 0; a < x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes.Count; a++)
                                {
                                    flg = true;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "set_default", true) == 0) flg = false;
                                    if (string.Compare(x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name, "depth_cover", true) == 0) flg = false;
                                    if (flg)
                                    {
                                        this.add_Unknown(elmName + "に認識できない属性があります。[" + x_StbCommon[k].ChildNodes[c].ChildNodes[d].Attributes[a].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // Reached only after both passes finish for a document that contains StbCommon.
            // Nothing in this method catches exceptions, so if a helper throws during either pass,
            // this 100 report is not made.
            this.pGauge( elmName + " 読み込み", 100);
        }
    }
}
