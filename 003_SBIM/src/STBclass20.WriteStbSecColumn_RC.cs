/*
 * Converts every reinforced-concrete column section in StbModel.StbSections.StbSecColumns_RC into
 * XML. Each list entry becomes one StbSecColumn_RC element, appended to the caller's node in list
 * order. For each entry the method first sets the section's own attributes, then builds an
 * optional shape child and an optional bar-arrangement child, and attaches the finished element
 * last. The bar-arrangement children always come in a fixed order: rect-same, each rect-not-same,
 * circle-same, each circle-not-same, then the X-reinforced block. Optional text values equal to
 * the empty string and optional numbers equal to zero are left out, while required values are
 * always written.
 */
using System;
using System.Xml;


public partial class STBclass20
{
  /// <summary>
  /// doc creates every element and node receives the section elements, so node must belong to doc,
  /// because XmlDocument will not append a node that another document created. pGauge(…, 0) runs
  /// before the null/empty check, so progress resets even when nothing is written; the closing 100
  /// call runs only when the list has entries. Each entry reports (i+1)/Count*100, computed in
  /// double and truncated by the int cast. With Count 3 the steps are 33, 66, 100; with Count 4
  /// they are 25, 50, 75, 100. The label stays in the label_XMLElement field after the method
  /// returns.
  /// </summary>
  private void Write_StbSecColumn_RC(XmlDocument doc, XmlElement node)
  {

    // 対象要素名
    label_XMLElement = "RC柱断面(StbSecColumn_RC)";

    // プログレスバーのステップ
    pGauge(label_XMLElement + " 書き込み", 0);


    // StbSecColumns_RC オブジェクトがないとき「何もしなくてよい
    if (StbModel.StbSections.StbSecColumns_RC != null && StbModel.StbSections.StbSecColumns_RC.Count > 0) {


      // 取り込んだStbSecColumns_RC.Countだけ繰り返し
      for (int i = 0; i < StbModel.StbSections.StbSecColumns_RC.Count; i++) {

        // プログレスバーのステップ
        pGauge(label_XMLElement + " 書き込み", (int)((double)(i+1) / StbModel.StbSections.StbSecColumns_RC.Count * 100));

        // StbSecColumns_RCElement
        XmlElement nod = doc.CreateElement("StbSecColumn_RC");

        // ID
        nod.SetAttribute("id", StbModel.StbSections.StbSecColumns_RC[i].id.ToString());

        // GUID
        if (StbModel.StbSections.StbSecColumns_RC[i].guid != "") {
          // guid is compared only with "", so any other text, including whitespace, is written
          // unchanged. SetAttribute adds attributes in call order, so the output reads id, guid,
          // name, floor, kind_column, strength_concrete, with absent ones skipped.
          nod.SetAttribute("guid", StbModel.StbSections.StbSecColumns_RC[i].guid);
        }

        // name
        nod.SetAttribute("name", StbModel.StbSections.StbSecColumns_RC[i].name);


        // floor
        if (StbModel.StbSections.StbSecColumns_RC[i].floor != "") {
          // name above is set with no test, so it appears even when empty. floor is different: an
          // empty value leaves the attribute out entirely.
          nod.SetAttribute("floor", StbModel.StbSections.StbSecColumns_RC[i].floor);
        }

        // kind_column
        if (StbModel.StbSections.StbSecColumns_RC[i].kind_column != "") {
          // kind_column follows the same empty-string rule. A section with floor "" and
          // kind_column set carries kind_column without floor.
          nod.SetAttribute("kind_column", StbModel.StbSections.StbSecColumns_RC[i].kind_column);
        }

        // strength_concrete
        if (StbModel.StbSections.StbSecColumns_RC[i].strength_concrete != "") {
          // strength_concrete is the last section-level attribute. Every attribute is on nod
          // before its children are built and before nod joins node, so each section enters the
          // tree complete.
          nod.SetAttribute("strength_concrete", StbModel.StbSections.StbSecColumns_RC[i].strength_concrete);
        }

        // StbSecFigureColumn_RC_全体
        if (StbModel.StbSections.StbSecColumns_RC[i].StbSecFigureColumn_RC != null) {
          // The shape wrapper is created whenever StbSecFigureColumn_RC is non-null. It is
          // appended even if neither Rect nor Circle is set, which gives an empty
          // StbSecFigureColumn_RC element. The two shape tests are independent, with no else, so
          // if both objects exist both children are written, Rect first.
          XmlElement nodStbSecFigureColumn_RC = doc.CreateElement("StbSecFigureColumn_RC");

          // StbSecColumn_RC_RECT
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecFigureColumn_RC.StbSecColumn_RC_Rect != null) {
            // Once the Rect object exists, width_X and width_Y are both written without a zero
            // test, unlike the bar-arrangement numbers. A zero width therefore still appears in
            // the output.
            XmlElement nodStbSecColumn_RC_RECT = doc.CreateElement("StbSecColumn_RC_Rect");

            // Each width is turned into text with ToString(), so the attribute holds the numeric
            // value's default string form, for example 600 becomes "600".
            nodStbSecColumn_RC_RECT.SetAttribute("width_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecFigureColumn_RC.StbSecColumn_RC_Rect.width_X.ToString());
            // width_Y is set after width_X, so in the element's attribute list X comes before Y.
            nodStbSecColumn_RC_RECT.SetAttribute("width_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecFigureColumn_RC.StbSecColumn_RC_Rect.width_Y.ToString());

            // StbSecFigureColumn_RC_全体 に StbSecColumn_RC_RECTを追加
            nodStbSecFigureColumn_RC.AppendChild(nodStbSecColumn_RC_RECT);

          }

          // StbSecColumn_RC_CIRCLE
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecFigureColumn_RC.StbSecColumn_RC_Circle != null) {
            // The circle child is created after any rect child, so when both exist it follows the
            // rect element in document order.
            XmlElement nodStbSecColumn_RC_CIRCLE = doc.CreateElement("StbSecColumn_RC_Circle");

            // D is written with no zero test, like the rect widths, as soon as the Circle object
            // is present.
            nodStbSecColumn_RC_CIRCLE.SetAttribute("D", StbModel.StbSections.StbSecColumns_RC[i].StbSecFigureColumn_RC.StbSecColumn_RC_Circle.D.ToString());

            // StbSecFigureColumn_RC_全体 に StbSecColumn_RC_CIRCLEを追加
            nodStbSecFigureColumn_RC.AppendChild(nodStbSecColumn_RC_CIRCLE);
          }

          // StbSecFigureColumn_RC_全体 を StbSecColumn_RCに追加
          nod.AppendChild(nodStbSecFigureColumn_RC);
        }

        // StbSecBarArrangementColumn_RC_全体
        if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC != null) {
          // The bar-arrangement wrapper gets its shared attributes first (covers, interval,
          // kind_corner, isSpiral, centre values) and then its children. It is appended to nod
          // after the shape wrapper, so within each section StbSecFigureColumn_RC always comes
          // before StbSecBarArrangementColumn_RC.
          XmlElement nodStbSecBarArrangementColumn_RC = doc.CreateElement("StbSecBarArrangementColumn_RC");

          // StbSecBarArrangementColumn_RC_共通

          // depth_cover_start_X
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_start_X != 0) {
            // In this block a numeric value of zero counts as absent. A cover of 40 writes
            // depth_cover_start_X="40", but 0 writes nothing, so an explicit zero cannot be
            // output.
            nodStbSecBarArrangementColumn_RC.SetAttribute("depth_cover_start_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_start_X.ToString());
          }

          // depth_cover_start_Y
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_start_Y != 0) {
            // X and Y are tested separately. Start X 50 with start Y 0 produces only
            // depth_cover_start_X.
            nodStbSecBarArrangementColumn_RC.SetAttribute("depth_cover_start_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_start_Y.ToString());
          }

          // depth_cover_end_X
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_end_X != 0) {
            // The end covers do not depend on the start covers. Setting start values and leaving
            // end values at zero writes only the start attributes.
            nodStbSecBarArrangementColumn_RC.SetAttribute("depth_cover_end_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_end_X.ToString());
          }

          // depth_cover_end_Y
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_end_Y != 0) {
            // This is the last of the four cover values. If all four are zero, the wrapper carries
            // no cover attributes at all.
            nodStbSecBarArrangementColumn_RC.SetAttribute("depth_cover_end_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.depth_cover_end_Y.ToString());
          }

          // interval
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.interval != 0) {
            // A zero interval is left out, so for a section without an interval the attribute is
            // simply missing rather than set to "0".
            nodStbSecBarArrangementColumn_RC.SetAttribute("interval", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.interval.ToString());
          }

          // kind_corner
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.kind_corner != "") {
            // kind_corner is checked against the empty string. Calling ToString() on text returns
            // the same text, so the written value matches the stored one.
            nodStbSecBarArrangementColumn_RC.SetAttribute("kind_corner", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.kind_corner.ToString());
          }

          // isSpiral
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.isSpiral.ToString() != "") {
            // The test is on the ToString() text, so the attribute is written whenever that text
            // is not empty. The text is then lowercased, so "True" becomes "true" and "False"
            // becomes "false".
            nodStbSecBarArrangementColumn_RC.SetAttribute("isSpiral", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.isSpiral.ToString().ToLower());
          }

          // center_start_X
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_start_X != 0) {
            // The centre values use the same zero-means-absent rule as the covers, each axis on
            // its own. A start-centre X of 0 is dropped even if its Y counterpart is written.
            nodStbSecBarArrangementColumn_RC.SetAttribute("center_start_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_start_X.ToString());
          }

          // center_start_Y
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_start_Y != 0) {
            // The start-centre Y attribute is written only for a non-zero value.
            nodStbSecBarArrangementColumn_RC.SetAttribute("center_start_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_start_Y.ToString());
          }

          // center_end_X
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_end_X != 0) {
            // The end-centre X attribute does not depend on the start-centre values; it too
            // appears only when non-zero.
            nodStbSecBarArrangementColumn_RC.SetAttribute("center_end_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_end_X.ToString());
          }

          // center_end_Y
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_end_Y != 0) {
            // The end-centre Y attribute is the last per-axis centre value and is likewise skipped
            // at zero.
            nodStbSecBarArrangementColumn_RC.SetAttribute("center_end_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_end_Y.ToString());
          }

          // center_interval
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_interval != 0) {
            // center_interval closes the wrapper's attributes. Everything set after this goes onto
            // child elements, not the wrapper.
            nodStbSecBarArrangementColumn_RC.SetAttribute("center_interval", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.center_interval.ToString());
          }


          // StbSecBarColumn_RC_RECT_SAME
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame != null) {
            // Each of the five bar kinds has its own null check, so any mix of them can be written
            // side by side. In this element, D_main, D_band, N_main_X_1st, N_main_Y_1st,
            // N_main_total, pitch_band, N_band_direction_X and N_band_direction_Y are always
            // written. The rest depend on empty-string or zero tests.
            XmlElement nodStbSecBarArrangementColumn_RC_RECT_SAME = doc.CreateElement("StbSecBarColumn_RC_RectSame");

            // D_main
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_main);

            // D_2nd_main
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_2nd_main != "") {
              // D_2nd_main is left out when it is the empty string. The extra ToString() on text
              // keeps the value unchanged.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_2nd_main.ToString());
            }

            // D_axial
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_axial != "") {
              // D_axial is optional in the same way. When it is empty, the axial bar data has no
              // diameter attribute here.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_axial.ToString());
            }

            // D_band
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_band.ToString());

            // D_bar_spacing
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_bar_spacing != "") {
              // D_bar_spacing is copied straight from the stored text whenever that text is not
              // "".
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_bar_spacing);
            }

            // strength_main
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_main != "") {
              // The strength attributes are all optional text. Each one is written only when its
              // stored value is not the empty string.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_main);
            }

            // strength_2nd_main
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_2nd_main != "") {
              // strength_2nd_main is tested on its own and does not depend on whether D_2nd_main
              // was written above.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_2nd_main);
            }

            // strength_axial
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_axial != "") {
              // strength_axial has its own empty-string check, separate from D_axial and N_axial.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_axial);
            }

            // strength_band
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_band != "") {
              // strength_band is optional, even though D_band and pitch_band are always written.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_band);
            }

            // strength_bar_spacing
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_bar_spacing != "") {
              // strength_bar_spacing is the last optional strength. After this the element
              // switches to bar counts.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.strength_bar_spacing);
            }

            // N_main_X_1st
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_main_X_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_X_1st.ToString());

            // N_main_X_2nd
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_X_2nd != 0) {
              // The first-layer X count above is always written, so a value of 0 still appears as
              // "0". The second-layer count here is dropped when zero.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_main_X_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_X_2nd.ToString());
            }

            // N_main_Y_1st
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_main_Y_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_Y_1st.ToString());

            // N_main_Y_2nd
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_Y_2nd != 0) {
              // Same rule for Y: N_main_Y_1st is always written, and N_main_Y_2nd appears only
              // when non-zero.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_main_Y_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_Y_2nd.ToString());
            }

            // N_2nd_main_X_1st
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_X_1st != 0) {
              // Each of the four second-main-bar counts is tested on its own. A value of 0 for one
              // of them leaves only that attribute out.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_2nd_main_X_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_X_1st.ToString());
            }

            // N_2nd_main_X_2nd
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_X_2nd != 0) {
              // The second-layer X count for second main bars is written only when non-zero.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_2nd_main_X_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_X_2nd.ToString());
            }

            // N_2nd_main_Y_1st
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_Y_1st != 0) {
              // The first-layer Y count for second main bars is written only when non-zero.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_2nd_main_Y_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_Y_1st.ToString());
            }

            // N_2nd_main_Y_2nd
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_Y_2nd != 0) {
              // The second-layer Y count for second main bars is the last of the four and is
              // skipped at zero. N_main_total below is then always written.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_2nd_main_Y_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_2nd_main_Y_2nd.ToString());
            }

            // N_main_total
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_main_total", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_total.ToString());

            // N_axial
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_axial != 0) {
              // N_axial is dropped when zero, so a rectangle with no axial bars carries no N_axial
              // attribute.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_axial.ToString());
            }

            // pitch_band
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.pitch_band.ToString());

            // N_band_direction_X
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_band_direction_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_band_direction_X.ToString());

            // N_band_direction_Y
            nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_band_direction_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_band_direction_Y.ToString());

            // pitch_bar_spacing
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.pitch_bar_spacing != 0) {
              // pitch_bar_spacing is optional, even though pitch_band above is always written.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.pitch_bar_spacing.ToString());
            }

            // N_bar_spacing_X
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_bar_spacing_X != 0) {
              // N_bar_spacing_X is written only when non-zero. A section with spacing bars in Y
              // only shows just N_bar_spacing_Y.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_bar_spacing_X.ToString());
            }

            // N_bar_spacing_Y
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_bar_spacing_Y != 0) {
              // This is the last optional count. The element then goes under the wrapper, before
              // any rect-not-same elements.
              nodStbSecBarArrangementColumn_RC_RECT_SAME.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_bar_spacing_Y.ToString());
            }

            // nodStbSecBarArrangementColumn_RC_全体 に StbSecBarArrangementColumn_RC_RECT_SAMEを追加
            nodStbSecBarArrangementColumn_RC.AppendChild(nodStbSecBarArrangementColumn_RC_RECT_SAME);

          }


          // StbSecBarColumn_RC_RECT_NOTSAME
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame != null) {
            // The array gives one element per entry, in index order. An empty array passes the
            // null check but writes nothing. The counter n is scoped to this loop, so the circle
            // loop below declares its own.
            for (int n = 0; n < StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame.Length; n++) {
              // Each entry needs a new element, because appending one element again would move it
              // rather than copy it.
              XmlElement nodStbSecBarArrangementColumn_RC_RECT_NOTSAME = doc.CreateElement("StbSecBarColumn_RC_RectNotSame");

              // pos
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("pos", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].pos);

              // D_main
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_main);

              // D_2nd_main
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_2nd_main != "") {
                // pos and D_main above are written for every entry without a test. D_2nd_main is
                // dropped when empty, so two entries in one section can carry different attribute
                // sets.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_2nd_main.ToString());
              }

              // D_axial
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_axial != "") {
                // D_axial is optional for each entry. An entry with empty D_axial simply lacks the
                // attribute, while its neighbours may have it.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_axial.ToString());
              }

              // D_band
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_band.ToString());

              // D_bar_spacing
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_bar_spacing != "") {
                // D_bar_spacing for this entry is written only when its text is not "".
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].D_bar_spacing);
              }

              // strength_main
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_main != "") {
                // Each entry's strengths are tested on their own, so one position can declare
                // strength_main while another leaves it out.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_main);
              }

              // strength_2nd_main
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_2nd_main != "") {
                // strength_2nd_main for this entry is skipped when empty.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_2nd_main);
              }

              // strength_axial
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_axial != "") {
                // strength_axial for this entry is skipped when empty.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_axial);
              }

              // strength_band
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_band != "") {
                // strength_band for this entry is skipped when empty, even though D_band is always
                // written.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_band);
              }

              // strength_bar_spacing
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_bar_spacing != "") {
                // strength_bar_spacing for this entry is the last optional text value before the
                // counts.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].strength_bar_spacing);
              }

              // N_main_X_1st
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_main_X_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_X_1st.ToString());

              // N_main_X_2nd
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_X_2nd != 0) {
                // As in the same-type block, the first-layer X count is always written and the
                // second-layer X count is dropped at zero.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_main_X_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_X_2nd.ToString());
              }

              // N_main_Y_1st
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_main_Y_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_Y_1st.ToString());

              // N_main_Y_2nd
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_Y_2nd != 0) {
                // The second-layer Y count for this entry is written only when non-zero.
                // N_main_Y_1st above has no test.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_main_Y_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_Y_2nd.ToString());
              }

              // N_2nd_main_X_1st
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_X_1st != 0) {
                // The second-main-bar counts follow the zero-means-absent rule for each entry.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_2nd_main_X_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_X_1st.ToString());
              }

              // N_2nd_main_X_2nd
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_X_2nd != 0) {
                // The second-layer X count of second main bars for this entry is written only when
                // non-zero.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_2nd_main_X_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_X_2nd.ToString());
              }

              // N_2nd_main_Y_1st
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_Y_1st != 0) {
                // The first-layer Y count of second main bars for this entry is written only when
                // non-zero.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_2nd_main_Y_1st", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_Y_1st.ToString());
              }

              // N_2nd_main_Y_2nd
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_Y_2nd != 0) {
                // The second-layer Y count of second main bars for this entry is skipped at zero.
                // N_main_total follows with no test.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_2nd_main_Y_2nd", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_2nd_main_Y_2nd.ToString());
              }

              // N_main_total
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_main_total", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_main_total.ToString());

              // N_axial
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_axial != 0) {
                // N_axial for this entry appears only when non-zero.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_axial.ToString());
              }

              // pitch_band
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].pitch_band.ToString());

              // N_band_direction_X
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_band_direction_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_band_direction_X.ToString());

              // N_band_direction_Y
              nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_band_direction_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_band_direction_Y.ToString());

              // pitch_bar_spacing
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].pitch_bar_spacing != 0) {
                // pitch_bar_spacing for this entry is optional. pitch_band and both band-direction
                // counts above are always written.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].pitch_bar_spacing.ToString());
              }

              // N_bar_spacing_X
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_bar_spacing_X != 0) {
                // N_bar_spacing_X for this entry is written only when non-zero.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_bar_spacing_X.ToString());
              }

              // N_bar_spacing_Y
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_bar_spacing_Y != 0) {
                // N_bar_spacing_Y is the last optional count. The entry is then appended, so
                // entries appear in array order after any rect-same element.
                nodStbSecBarArrangementColumn_RC_RECT_NOTSAME.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectNotSame[n].N_bar_spacing_Y.ToString());
              }

              // nodStbSecBarArrangementColumn_RC_全体 に StbSecBarArrangementColumn_RC_RECT_NOTSAMEを追加
              nodStbSecBarArrangementColumn_RC.AppendChild(nodStbSecBarArrangementColumn_RC_RECT_NOTSAME);
            }
          }

          // StbSecBarColumn_RC_CIRCLE_SAME
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame != null) {
            // The circle-same element always carries D_main, D_band, N_main, N_band and
            // pitch_band. It has no second-main-bar or per-axis main-bar attributes, unlike the
            // rectangular kinds.
            XmlElement nodStbSecBarArrangementColumn_RC_CIRCLE_SAME = doc.CreateElement("StbSecBarColumn_RC_CircleSame");

            // D_main
            nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_main);

            // D_axial
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_axial != "") {
              // D_axial is copied straight from the stored text whenever that text is not "".
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_axial);
            }

            // D_band
            nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_band);

            // D_bar_spacing
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_bar_spacing != "") {
              // D_bar_spacing is optional text, written when not empty.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.D_bar_spacing);
            }

            // strength_main
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_main != "") {
              // strength_main is written only for non-empty text.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_main);
            }

            // strength_axial
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_axial != "") {
              // strength_axial is tested on its own, separate from D_axial and N_axial.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_axial);
            }

            // strength_band
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_band != "") {
              // strength_band is optional, even though D_band, N_band and pitch_band are always
              // written.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_band);
            }

            // strength_bar_spacing
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_bar_spacing != "") {
              // strength_bar_spacing is the last optional strength for the circle-same element.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.strength_bar_spacing);
            }

            // N_main
            nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("N_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_main.ToString());

            // N_axial
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_axial != 0) {
              // N_main above has no test and appears even at zero. N_axial is left out when zero.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_axial.ToString());
            }

            // N_band
            nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("N_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_band.ToString());

            // pitch_band
            nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.pitch_band.ToString());

            // pitch_bar_spacing
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.pitch_bar_spacing != 0) {
              // pitch_bar_spacing is written only when non-zero.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.pitch_bar_spacing.ToString());
            }

            // N_bar_spacing_X
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_bar_spacing_X != 0) {
              // The spacing-bar counts keep per-axis X and Y attributes even on the circular kind,
              // each dropped when zero.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_bar_spacing_X.ToString());
            }

            // N_bar_spacing_Y
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_bar_spacing_Y != 0) {
              // N_bar_spacing_Y is the last optional count. The element is appended after any
              // rect-not-same elements.
              nodStbSecBarArrangementColumn_RC_CIRCLE_SAME.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleSame.N_bar_spacing_Y.ToString());
            }

            // nodStbSecBarArrangementColumn_RC_全体 に StbSecBarArrangementColumn_RC_CIRCLE_SAMEを追加
            nodStbSecBarArrangementColumn_RC.AppendChild(nodStbSecBarArrangementColumn_RC_CIRCLE_SAME);

          }

          // StbSecBarColumn_RC_CIRCLE_NOTSAME
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame != null) {
            // One element is written per array entry, in index order. An empty array writes
            // nothing, and the counter n here is separate from the one in the rect loop.
            for (int n = 0; n < StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame.Length; n++) {
              // A new element is created for every entry, because one element can have only one
              // parent in the tree.
              XmlElement nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME = doc.CreateElement("StbSecBarColumn_RC_CircleNotSame");

              // pos
              nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("pos", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].pos);

              // D_main
              nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].D_main);

              // D_axial
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].D_axial != "") {
                // pos, D_main and D_band are written for each entry without a test. D_axial is
                // included only when it is not the empty string.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].D_axial);
              }

              // D_band
              nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].D_band);

              // D_bar_spacing
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].D_bar_spacing != "") {
                // D_bar_spacing for this entry is optional text.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].D_bar_spacing);
              }

              // strength_main
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_main != "") {
                // strength_main for this entry is skipped when empty.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_main);
              }

              // strength_axial
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_axial != "") {
                // strength_axial for this entry is skipped when empty.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_axial);
              }

              // strength_band
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_band != "") {
                // strength_band for this entry is skipped when empty.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_band);
              }

              // strength_bar_spacing
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_bar_spacing != "") {
                // strength_bar_spacing for this entry is the last optional text before the counts.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].strength_bar_spacing);
              }

              // N_main
              nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("N_main", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_main.ToString());

              // N_axial
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_axial != 0) {
                // N_main above is always written for each entry. N_axial is dropped at zero.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_axial.ToString());
              }

              // N_band
              nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("N_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_band.ToString());

              // pitch_band
              nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].pitch_band.ToString());

              // pitch_bar_spacing
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].pitch_bar_spacing != 0) {
                // pitch_bar_spacing for this entry appears only when non-zero. N_band and
                // pitch_band above are always written.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].pitch_bar_spacing.ToString());
              }

              // N_bar_spacing_X
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_bar_spacing_X != 0) {
                // N_bar_spacing_X for this entry is written only when non-zero.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_bar_spacing_X.ToString());
              }

              // N_bar_spacing_Y
              if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_bar_spacing_Y != 0) {
                // N_bar_spacing_Y is the last optional count. Entries then follow the circle-same
                // element, in array order.
                nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_CircleNotSame[n].N_bar_spacing_Y.ToString());
              }

              // nodStbSecBarArrangementColumn_RC_全体 に StbSecBarArrangementColumn_RC_CIRCLE_NOTSAMEを追加
              nodStbSecBarArrangementColumn_RC.AppendChild(nodStbSecBarArrangementColumn_RC_CIRCLE_NOTSAME);
            }
          }

          // StbSecBarColumnXReinforced
          if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced != null) {
            // All three attributes here are optional. If every count is zero, an empty
            // StbSecBarColumnXReinforced element is still appended, as the last child of the
            // wrapper.
            XmlElement nodStbSecBarArrangementColumn_RC_StbSecBarColumnXReinforced = doc.CreateElement("StbSecBarColumnXReinforced");

            // N_main_X
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_X != 0) {
              // N_main_X is written only when non-zero.
              nodStbSecBarArrangementColumn_RC_StbSecBarColumnXReinforced.SetAttribute("N_main_X", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_X.ToString());
            }

            // N_main_Y
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_Y != 0) {
              // N_main_Y is tested on its own, so a block with only Y bars carries just N_main_Y.
              nodStbSecBarArrangementColumn_RC_StbSecBarColumnXReinforced.SetAttribute("N_main_Y", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_Y.ToString());
            }

            // N_main_total
            if (StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_total != 0) {
              // Unlike the rect-same and rect-not-same elements, where N_main_total is always
              // written, here it is dropped when zero.
              nodStbSecBarArrangementColumn_RC_StbSecBarColumnXReinforced.SetAttribute("N_main_total", StbModel.StbSections.StbSecColumns_RC[i].StbSecBarArrangementColumn_RC.StbSecBarColumnXReinforced.N_main_total.ToString());
            }

            // nodStbSecBarArrangementColumn_RC_全体 に nodStbSecBarArrangementColumn_RC_StbSecBarColumnXReinforced を追加
            nodStbSecBarArrangementColumn_RC.AppendChild(nodStbSecBarArrangementColumn_RC_StbSecBarColumnXReinforced);
          }

          // StbSecBarArrangementColumn_RC_全体 を StbSecColumn_RCに追加
          nod.AppendChild(nodStbSecBarArrangementColumn_RC);
        }

        // rootに　StbSecColumns_RC_全体　を追加
        node.AppendChild(nod);
      }

      // プログレスバーのステップ
      pGauge(label_XMLElement + " 書き込み", 100);
    }
  }
}
