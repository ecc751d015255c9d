public partial class STBclass14
{
    /// <summary>
    /// Appends one StbSecColumn_CFT element per CFT column section to parent, reporting progress
    /// through pGauge from 0 to 100; nothing is appended when the list is null or empty.
    /// </summary>
    private void WriteStbSecColumnCft(System.Xml.XmlDocument document, System.Xml.XmlElement parent)
    {
        elmName = "CFT柱断面(StbSecColumn_CFT)";
        // Progress starts at 0 before the emptiness check, so a null or empty list reports 0 and
        // never reaches the 100 call below.
        this.pGauge(elmName + " 書き込み", 0);
        if (StbModel.StbSections.StbSecColumns_CFT != null && StbModel.StbSections.StbSecColumns_CFT.Count > 0)
        {
            for (int i = 0; i < StbModel.StbSections.StbSecColumns_CFT.Count; i++)
            {
                // The doubles avoid integer division, which would report 0 until the last section;
                // with 4 sections, i = 0 gives 25 and i = 3 gives 100.
                this.pGauge(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecColumns_CFT.Count * 100d));
                System.Xml.XmlElement element = document.CreateElement("StbSecColumn_CFT");
                // The id and name attributes are always written. The guid, floor, kind_column,
                // strength_concrete and base_type attributes are left out when their value is an
                // empty string.
                element.SetAttribute("id", StbModel.StbSections.StbSecColumns_CFT[i].id.ToString());
                if (StbModel.StbSections.StbSecColumns_CFT[i].guid != "")
                {
                    element.SetAttribute("guid", StbModel.StbSections.StbSecColumns_CFT[i].guid);
                }
                element.SetAttribute("name", StbModel.StbSections.StbSecColumns_CFT[i].name);
                if (StbModel.StbSections.StbSecColumns_CFT[i].floor != "")
                {
                    element.SetAttribute("floor", StbModel.StbSections.StbSecColumns_CFT[i].floor);
                }
                if (StbModel.StbSections.StbSecColumns_CFT[i].kind_column != "")
                {
                    element.SetAttribute("kind_column", StbModel.StbSections.StbSecColumns_CFT[i].kind_column);
                }
                if (StbModel.StbSections.StbSecColumns_CFT[i].strength_concrete != "")
                {
                    element.SetAttribute("strength_concrete", StbModel.StbSections.StbSecColumns_CFT[i].strength_concrete);
                }
                // Direction is written as its ToString text in upper case, so a value whose text
                // is "true" is written as "TRUE".
                element.SetAttribute("direction", StbModel.StbSections.StbSecColumns_CFT[i].direction.ToString().ToUpper());
                if (StbModel.StbSections.StbSecColumns_CFT[i].base_type != "")
                {
                    element.SetAttribute("base_type", StbModel.StbSections.StbSecColumns_CFT[i].base_type);
                }
                // A zero enbedded_length is treated as unset and omitted, so an explicit zero
                // cannot be written.
                if (StbModel.StbSections.StbSecColumns_CFT[i].enbedded_length != 0)
                {
                    element.SetAttribute("enbedded_length", StbModel.StbSections.StbSecColumns_CFT[i].enbedded_length.ToString());
                }
                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelColumn_CFT != null)
                {
                    // Steel entries become child elements in array order, each carrying pos, shape
                    // and strength_main.
                    for (int j = 0; j < StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelColumn_CFT.Length; j++)
                    {
                        System.Xml.XmlElement steelElement = document.CreateElement("StbSecSteelColumn_CFT");
                        steelElement.SetAttribute("pos", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelColumn_CFT[j].pos);
                        steelElement.SetAttribute("shape", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelColumn_CFT[j].shape);
                        steelElement.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelColumn_CFT[j].strength_main);
                        element.AppendChild(steelElement);
                        // An entry whose pos is exactly "ALL" is appended and then ends the loop,
                        // so any entries after it in the array are not written.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelColumn_CFT[j].pos == "ALL")
                        {
                            break;
                        }
                    }
                }
                // At most one StbSecBaseProduct child is written, and it comes after all steel
                // children.
                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct != null)
                {
                    System.Xml.XmlElement productElement = document.CreateElement("StbSecBaseProduct");
                    productElement.SetAttribute("product_company", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct.product_company);
                    productElement.SetAttribute("product_code", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct.product_code);
                    element.AppendChild(productElement);
                }
                // The section is attached to parent only after its children are built, so sections
                // keep list order.
                parent.AppendChild(element);
            }
            // The last loop iteration has already reported 100, so this call reports the same
            // value again.
            this.pGauge(elmName + " 書き込み", 100);
        }
    }
}
