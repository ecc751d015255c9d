/*
 * Serializes the model's parapet and opening lists into StbParapets and StbOpens XML elements
 * under the given root node, with one child element per list item. Each method sets the shared
 * elmName field and reports progress through SetProgressBar: 0 at the start, a percentage after
 * each item, and 100 at the end. An empty or null list adds no container element to the document.
 */
using System.Xml;

public partial class STBclass20
{
	private void writeParapets(XmlDocument xmldocIn, XmlElement rootNode)
	{
		elmName = "パラペット(StbParapets)";
		SetProgressBar(elmName + " 書き込み", 0);
		// With a null or empty list, nothing is appended and progress stays at 0, so no empty
		// StbParapets element is written.
		if (StbModel.StbMembers.StbParapets != null && StbModel.StbMembers.StbParapets.Count > 0)
		{
			XmlElement xmlElement = xmldocIn.CreateElement("StbParapets");
			for (int i = 0; i < StbModel.StbMembers.StbParapets.Count; i++)
			{
				// Percentage after item i+1 is truncated by the int cast; for 3 parapets the steps
				// are 33, 66 and 100.
				SetProgressBar(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbMembers.StbParapets.Count * 100.0));
				
				XmlElement xmlElement2 = xmldocIn.CreateElement("StbParapet");
				xmlElement2.SetAttribute("id", StbModel.StbMembers.StbParapets[i].id.ToString());
				// An empty guid leaves the attribute out instead of writing guid="".
				if (StbModel.StbMembers.StbParapets[i].guid != "") xmlElement2.SetAttribute("guid", StbModel.StbMembers.StbParapets[i].guid);
				xmlElement2.SetAttribute("name", StbModel.StbMembers.StbParapets[i].name);
				xmlElement2.SetAttribute("id_node_start", StbModel.StbMembers.StbParapets[i].id_node_start.ToString());
				xmlElement2.SetAttribute("id_node_end", StbModel.StbMembers.StbParapets[i].id_node_end.ToString());
				xmlElement2.SetAttribute("id_section", StbModel.StbMembers.StbParapets[i].id_section.ToString());
				xmlElement2.SetAttribute("kind_structure", StbModel.StbMembers.StbParapets[i].kind_structure);
				if (StbModel.StbMembers.StbParapets[i].kind_layout != "") xmlElement2.SetAttribute("kind_layout", StbModel.StbMembers.StbParapets[i].kind_layout);
				if (StbModel.StbMembers.StbParapets[i].direction != "") xmlElement2.SetAttribute("direction", StbModel.StbMembers.StbParapets[i].direction);
				// Offset and level equal to 0.0 are treated as absent, so an explicit zero is not
				// written and readers must default them.
				if (StbModel.StbMembers.StbParapets[i].offset != 0.0) xmlElement2.SetAttribute("offset", StbModel.StbMembers.StbParapets[i].offset.ToString());
				if (StbModel.StbMembers.StbParapets[i].level != 0.0) xmlElement2.SetAttribute("level", StbModel.StbMembers.StbParapets[i].level.ToString());

				xmlElement.AppendChild(xmlElement2);
				
			}
			// The container is attached only after all children are built.
			rootNode.AppendChild(xmlElement);

			SetProgressBar(elmName + " 書き込み", 100);
		}
	}

	private void writeOpens(XmlDocument xmldocIn, XmlElement rootNode)
	{
		elmName = "開口(StbOpens)";
		SetProgressBar(elmName + " 書き込み", 0);
		if (StbModel.StbMembers.StbOpens != null && StbModel.StbMembers.StbOpens.Count > 0)
		{
			XmlElement xmlElement = xmldocIn.CreateElement("StbOpens");
			for (int i = 0; i < StbModel.StbMembers.StbOpens.Count; i++)
			{
				SetProgressBar(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbMembers.StbOpens.Count * 100.0));
			
				XmlElement xmlElement2 = xmldocIn.CreateElement("StbOpen");
				xmlElement2.SetAttribute("id", StbModel.StbMembers.StbOpens[i].id.ToString());
				// As with parapets, an empty guid is omitted.
				if (StbModel.StbMembers.StbOpens[i].guid != "") xmlElement2.SetAttribute("guid", StbModel.StbMembers.StbOpens[i].guid);
				xmlElement2.SetAttribute("name", StbModel.StbMembers.StbOpens[i].name);
				xmlElement2.SetAttribute("id_section", StbModel.StbMembers.StbOpens[i].id_section.ToString());
				// Unlike parapet offset and level, position, length and rotate are written even
				// when zero.
				xmlElement2.SetAttribute("position_X", StbModel.StbMembers.StbOpens[i].position_X.ToString());
				xmlElement2.SetAttribute("position_Y", StbModel.StbMembers.StbOpens[i].position_Y.ToString());
				xmlElement2.SetAttribute("length_X", StbModel.StbMembers.StbOpens[i].length_X.ToString());
				xmlElement2.SetAttribute("length_Y", StbModel.StbMembers.StbOpens[i].length_Y.ToString());
				xmlElement2.SetAttribute("rotate", StbModel.StbMembers.StbOpens[i].rotate.ToString());
				xmlElement.AppendChild(xmlElement2);
			}
			rootNode.AppendChild(xmlElement);

			SetProgressBar(elmName + " 書き込み", 100);
		}
	}


}
