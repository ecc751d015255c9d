/*
 * Turns the product pile sections held in StbModel into XML nodes inside an XmlDocument the caller
 * supplies, as one piece of the partial STBclass20 writer. The single method walks the section
 * list and builds one element per entry with its identifying attributes. It then nests a figure
 * element holding one child for each segment variant that is set on the entry. Optional attributes
 * are left off when their value is an empty string or zero, while a fixed core of size attributes
 * is always written. The method reads StbModel, writes the shared elmName field, and calls pGauge
 * to report progress as it goes.
 */
using System;
using System.Linq;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Writes one StbSecPileProduct element under parent for each entry in
    /// StbModel.StbSections.StbSecPilesProduct, in list order. Progress goes to pGauge with the label
    /// in elmName and a percentage from 0 to 100. When the list is null or empty, nothing is appended
    /// and only the 0 report is sent.
    /// </summary>
    private void WriteStbSecPileProduct(XmlDocument doc, XmlElement parent)
    {
        // elmName is kept in a field, so every pGauge call in this method shows the same section label with
        // the write suffix.
        elmName = "既製コンクリート杭断面(StbSecPileProduct)";
        // The 0 report is sent before the null and count check, so the caller sees this section
        // start even when there is nothing to write.
        pGauge(elmName + " 書き込み", 0);
        // Both tests are needed: the null test guards the Count read, and the Count test keeps the
        // loop and the closing 100 report from running on an empty list. StbModel and
        // StbModel.StbSections are read without a check, so both must be set before this method is
        // called.
        if (StbModel.StbSections.StbSecPilesProduct != null && StbModel.StbSections.StbSecPilesProduct.Count > 0)
        {
            // The index drives every field read in the body, so each read goes back through
            // StbModel.StbSections.StbSecPilesProduct[i]; the list must not change length while
            // this loop runs.
            for (int i = 0; i < StbModel.StbSections.StbSecPilesProduct.Count; i++)
            {
                // Progress is computed before the entry is written, from the one-based position
                // over the count, then truncated by the int cast. With 3 entries the reports are
                // 33, 66 and 100: 2/3 times 100 gives 66.66..., which becomes 66. The last entry
                // always reaches 100, since Count divided by Count is exactly 1.
                pGauge(elmName + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbSections.StbSecPilesProduct.Count) * 100));
                // CreateElement on doc gives a node owned by doc but not yet in the tree; it is
                // attached to parent only at the end of this iteration, after all its attributes
                // and children are in place. The name is passed without a namespace, so the
                // element carries none.
                XmlElement pileElement = doc.CreateElement("StbSecPileProduct");

                // id is always written, whatever its value, and it is written first; SetAttribute
                // adds new attributes in call order, so the output order is id, guid, name.
                pileElement.SetAttribute("id", StbModel.StbSections.StbSecPilesProduct[i].id.ToString());
                // guid is optional: an entry whose guid is the empty string gets no guid attribute
                // at all rather than an empty one.
                if (StbModel.StbSections.StbSecPilesProduct[i].guid != "")
                {
                    pileElement.SetAttribute("guid", StbModel.StbSections.StbSecPilesProduct[i].guid);
                }
                // name has no emptiness check, unlike guid, so an empty name still produces
                // name="" on the element.
                pileElement.SetAttribute("name", StbModel.StbSections.StbSecPilesProduct[i].name);

                // Without a figure object, the pile element is still appended to parent, carrying
                // only its id, guid and name attributes.
                if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct != null)
                {
                    // partElement is a single working slot: each variant block below assigns it a
                    // fresh element, fills it and appends it before the next block runs, so no
                    // block sees another block's attributes.
                    XmlElement partElement = doc.CreateElement("StbSecFigurePileProduct");
                    // figureElement is the one container for all segment variants of this entry.
                    // It is appended to the pile even when none of the eight variant fields is
                    // set, and in that case the pile gets an empty StbSecFigurePileProduct child.
                    XmlElement figureElement = doc.CreateElement("StbSecFigurePileProduct");

                    // The eight variant checks that follow are independent ifs, not an else-if
                    // chain. Every non-null variant is written, each at most once, in the fixed
                    // order PHC, ST, SC, PRC, CPRC, Nodular_PHC, Nodular_PRC, Nodular_CPRC,
                    // whatever its id_order value.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC != null)
                    {
                        // Each variant block opens by giving partElement a new element named after
                        // the variant; assigning it before any attribute is set is what keeps this
                        // segment's attributes off the previous segment's node.
                        partElement = doc.CreateElement("StbSecPileProduct_PHC");
                        // id_order, length_pile and kind open every variant block and are always
                        // written. They pass through ToString with no format or culture argument,
                        // so their text is whatever the default conversion of their types
                        // produces.
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.kind.ToString());
                        // D and t are the two size attributes of this variant. Like the three
                        // attributes before them, they are written even when zero.
                        partElement.SetAttribute("D", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.D.ToString());
                        partElement.SetAttribute("t", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.t.ToString());

                        // The maker, code and strength fields are set on the segment node, where
                        // the reader looks for them, so each segment keeps its own values.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.product_company != "")
                        {
                            // product_company, product_code and strength_concrete are each tested
                            // and written on their own, so a segment can carry any mix of the
                            // three; only an exact empty string leaves one off.
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.strength_concrete);
                        }
                        // The PC count and diameter are skipped only when they equal 0, so a 0 in
                        // the model and a missing value look the same in the output: the attribute
                        // is simply absent.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.N_PC.ToString());
                        }
                        // strength_PC is tested through ToString, so the attribute is skipped only
                        // when its text form is the empty string; a value whose text is non-empty,
                        // such as 0 for a number, is still written.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PHC.strength_PC.ToString());
                        }

                        // The segment joins figureElement here, at the end of its block, so each
                        // variant node is complete before it is attached.
                        figureElement.AppendChild(partElement);
                    }

                    // The ST block mirrors PHC except for its size attributes: two diameters and
                    // two thicknesses replace D and t.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProduct_ST");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.kind.ToString());
                        // D1, D2, t1 and t2 are all written unconditionally, so an ST segment
                        // always carries all four even if some of them are 0.
                        partElement.SetAttribute("D1", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.D1.ToString());
                        partElement.SetAttribute("D2", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.D2.ToString());
                        partElement.SetAttribute("t1", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.t1.ToString());
                        partElement.SetAttribute("t2", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.t2.ToString());

                        // Like the PHC block, these optional fields land on the segment node.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.strength_concrete);
                        }
                        // Because D_PC and N_PC are tested separately, a segment can carry one of
                        // the pair without the other; for example, N_PC is written and D_PC is
                        // left off when only D_PC is 0.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.N_PC.ToString());
                        }
                        // As in the PHC block, the check is on the text of strength_PC, not a
                        // numeric or null test.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_ST.strength_PC.ToString());
                        }

                        // Appending ST after PHC means a figure holding both lists the PHC node
                        // first, following the order of the blocks rather than id_order.
                        figureElement.AppendChild(partElement);
                    }

                    // The SC block departs from the PHC pattern: it writes tc and ts instead of t,
                    // has no D_PC, N_PC or strength_PC, and ends with strength_pipe instead.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProduct_SC");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.kind.ToString());
                        // D, tc and ts are always written for this variant, even when zero.
                        partElement.SetAttribute("D", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.D.ToString());
                        partElement.SetAttribute("tc", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.tc.ToString());
                        partElement.SetAttribute("ts", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.ts.ToString());

                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.product_code);
                        }
                        // A non-empty strength_concrete is written on this segment node.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.strength_concrete);
                        }
                        // strength_pipe uses the same text test as strength_PC elsewhere: it is
                        // left off only when its ToString result is empty.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.strength_pipe.ToString() != "")
                        {
                            partElement.SetAttribute("strength_pipe", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_SC.strength_pipe.ToString());
                        }

                        // SC becomes the third child when PHC and ST are also set, and the first
                        // child when it is the only variant present.
                        figureElement.AppendChild(partElement);
                    }

                    // PRC takes the PHC set of optional attributes and adds three bar fields; its
                    // thickness is written as tc rather than t.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProduct_PRC");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.kind.ToString());
                        // D and tc are unconditional; the remaining PRC attributes below are
                        // optional.
                        partElement.SetAttribute("D", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.D.ToString());
                        partElement.SetAttribute("tc", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.tc.ToString());

                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.strength_concrete);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.N_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.strength_PC.ToString());
                        }
                        // D_bar and N_bar use the same zero test as D_PC and N_PC: a 0 leaves the
                        // attribute off, while any other value, negative included, is written.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.D_bar != 0)
                        {
                            partElement.SetAttribute("D_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.D_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.N_bar != 0)
                        {
                            partElement.SetAttribute("N_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.N_bar.ToString());
                        }
                        // strength_bar, like strength_PC, is kept whenever its text form is
                        // non-empty.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.strength_bar.ToString() != "")
                        {
                            partElement.SetAttribute("strength_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_PRC.strength_bar.ToString());
                        }

                        // The PRC node is attached only after all of its up to fourteen attributes
                        // have been decided: five written always and nine optional.
                        figureElement.AppendChild(partElement);
                    }

                    // CPRC writes exactly the same attribute set as PRC, in the same order; only
                    // the element name and the model field it reads differ. An attribute added to
                    // one of these two blocks does not reach the other unless it is written there
                    // too.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProduct_CPRC");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.kind.ToString());
                        partElement.SetAttribute("D", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.D.ToString());
                        partElement.SetAttribute("tc", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.tc.ToString());

                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.strength_concrete);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.N_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.strength_PC.ToString());
                        }
                        // The bar count and diameter follow the same rule here as in PRC: each is
                        // dropped on its own when it is 0.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.D_bar != 0)
                        {
                            partElement.SetAttribute("D_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.D_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.N_bar != 0)
                        {
                            partElement.SetAttribute("N_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.N_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.strength_bar.ToString() != "")
                        {
                            partElement.SetAttribute("strength_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProduct_CPRC.strength_bar.ToString());
                        }

                        // CPRC comes after PRC among the children when both are set.
                        figureElement.AppendChild(partElement);
                    }

                    // The three nodular variants use D1 and D2 in place of a single D; apart from
                    // that, Nodular_PHC follows the PHC block field for field.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProductNodular_PHC");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.kind.ToString());
                        // D1, D2 and t are all written even when zero.
                        partElement.SetAttribute("D1", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.D1.ToString());
                        partElement.SetAttribute("D2", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.D2.ToString());
                        partElement.SetAttribute("t", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.t.ToString());

                        // Optional fields go to the segment node.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.strength_concrete);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.N_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PHC.strength_PC.ToString());
                        }

                        // The node is attached here, after Nodular_PHC's optional attributes are
                        // settled, as with the other variants.
                        figureElement.AppendChild(partElement);
                    }

                    // Nodular_PRC pairs the nodular diameters D1 and D2 with the PRC thickness tc
                    // and the PRC bar fields.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProductNodular_PRC");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.kind.ToString());
                        // D1, D2 and tc are unconditional here; everything after them in this
                        // block is optional.
                        partElement.SetAttribute("D1", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.D1.ToString());
                        partElement.SetAttribute("D2", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.D2.ToString());
                        partElement.SetAttribute("tc", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.tc.ToString());

                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.strength_concrete);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.N_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.strength_PC.ToString());
                        }
                        // The zero test keeps D_bar off the node when it is 0, the same as in the
                        // non-nodular PRC block.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.D_bar != 0)
                        {
                            partElement.SetAttribute("D_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.D_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.N_bar != 0)
                        {
                            partElement.SetAttribute("N_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.N_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.strength_bar.ToString() != "")
                        {
                            partElement.SetAttribute("strength_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_PRC.strength_bar.ToString());
                        }

                        // This node lands after any Nodular_PHC node written for the same figure.
                        figureElement.AppendChild(partElement);
                    }

                    // Nodular_CPRC repeats the Nodular_PRC attribute set under its own element
                    // name. It is the last variant checked, so whenever it is present it is the
                    // final child of the figure.
                    if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC != null)
                    {
                        partElement = doc.CreateElement("StbSecPileProductNodular_CPRC");
                        partElement.SetAttribute("id_order", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.id_order.ToString());
                        partElement.SetAttribute("length_pile", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.length_pile.ToString());
                        partElement.SetAttribute("kind", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.kind.ToString());
                        // D1, D2 and tc are written for every Nodular_CPRC segment, with no zero
                        // test.
                        partElement.SetAttribute("D1", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.D1.ToString());
                        partElement.SetAttribute("D2", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.D2.ToString());
                        partElement.SetAttribute("tc", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.tc.ToString());

                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.product_company != "")
                        {
                            partElement.SetAttribute("product_company", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.product_company);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.product_code != "")
                        {
                            partElement.SetAttribute("product_code", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.product_code);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.strength_concrete != "")
                        {
                            partElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.strength_concrete);
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.D_PC != 0)
                        {
                            partElement.SetAttribute("D_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.D_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.N_PC != 0)
                        {
                            partElement.SetAttribute("N_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.N_PC.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.strength_PC.ToString() != "")
                        {
                            partElement.SetAttribute("strength_PC", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.strength_PC.ToString());
                        }
                        // D_bar and N_bar are again tested separately, so one can appear without
                        // the other.
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.D_bar != 0)
                        {
                            partElement.SetAttribute("D_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.D_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.N_bar != 0)
                        {
                            partElement.SetAttribute("N_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.N_bar.ToString());
                        }
                        if (StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.strength_bar.ToString() != "")
                        {
                            partElement.SetAttribute("strength_bar", StbModel.StbSections.StbSecPilesProduct[i].StbSecFigurePileProduct.StbSecPileProductNodular_CPRC.strength_bar.ToString());
                        }

                        // This closes the last variant block; figureElement now holds between zero
                        // and eight children.
                        figureElement.AppendChild(partElement);
                    }
                    // The figure is attached inside the null check: a pile with no figure object
                    // gets no StbSecFigurePileProduct child, whereas a figure object with no
                    // variants set gets an empty one.
                    pileElement.AppendChild(figureElement);
                }

                // Each pile is appended to parent as soon as it is complete, so entries appear
                // under parent in list order, after any children parent already has. parent must
                // belong to doc, because XmlNode.AppendChild throws when the node was created by a
                // different document.
                parent.AppendChild(pileElement);
            }
            // This final 100 repeats the value the last loop iteration already sent, since that
            // iteration computes Count over Count times 100. It is reached only when the list has
            // at least one entry.
            pGauge(elmName + " 書き込み", 100);
        }
    }
}
