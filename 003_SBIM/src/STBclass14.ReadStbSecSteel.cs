/*
 * Reads steel section definitions from the XML document into the in-memory model, then reports any
 * child elements and attributes the reader does not accept. For each StbSecSteel node, one loop
 * makes sure the target list exists, and a second loop then builds one section object per child
 * and appends it to that list. After all nodes are handled, a separate loop checks names only and
 * never changes the model. The counters kazu and count, together with UpdateProgress, drive a
 * single percentage across the first two loops. WriteMessage receives every warning, each built
 * from the shared elmName label.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Schema;

public partial class STBclass14
{
	/// <summary>
	/// Loads every steel section element under each StbSecSteel node into
	/// StbModel.StbSections.StbSecSteel, and reports child elements and attributes it does not
	/// recognise. There are three passes over the same children: the first creates the lists, the
	/// second fills them, and the third only writes warnings. The shared field elmName holds the label
	/// used in every progress and warning message, so it is set before anything else.
	/// </summary>
	private void ReadStbSections_StbSecSteel(XmlDocument Xdoc)
	{
		elmName = "鉄骨断面(StbSecSteel)";
		// Progress starts at 0 before any StbSecSteel node is looked up. This way the caller sees
		// the label even when the document has no such node.
		UpdateProgress(elmName + " 読み込み", 0);
		XmlNodeList lists = getElementsByTagName(Xdoc, "StbSecSteel");
		// kazu is the total number of progress steps and count is the number of steps done so far.
		// Their ratio gives the percentage passed to UpdateProgress.
		int kazu = 0;
		int count = 0;
		for (int i = 0; i < lists.Count; i++)
		{
			// Each child is counted twice because both the list-creating loop and the filling loop
			// advance count by one per child. The checking loop does not advance it. For example,
			// two StbSecSteel nodes with 3 and 2 children give kazu = 10.
			kazu = kazu + lists[i].ChildNodes.Count * 2;
		}
		// The container is created only when at least one StbSecSteel node exists, so a document
		// without steel sections leaves StbSecSteel as it was, possibly null. An existing
		// container is reused, so the lists already inside it are appended to rather than
		// replaced.
		if (lists.Count > 0)
		{
			if (StbModel.StbSections.StbSecSteel == null)
			{
				StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
			}
		}
		// For each StbSecSteel node, the list-creating loop runs to the end before the filling
		// loop starts. Every Add in the filling loop depends on that order, because a list that
		// was never created is null.
		for (int i = 0; i < lists.Count; i++)
		{
			// The first loop only ensures that a list exists for each section kind found among
			// this node's children. Kinds that never appear keep a null list.
			for (int j = 0; j < lists[i].ChildNodes.Count; j++)
			{
				count = count + 1;
				// The percentage is truncated by the int cast. With kazu = 10, the third step
				// gives 3 / 10 * 100 = 30. With kazu = 6, the first step gives 16.67, which
				// becomes 16. Inside the loop kazu is at least 1, so the division never has a zero
				// divisor.
				UpdateProgress(elmName + " 読み込み", (int)(((double)count / (double)kazu) * 100));
				// Exactly one flag can end up true, because every accepted name maps to a
				// different kind. A name that matches nothing leaves all flags false, and that
				// child is skipped here.
				bool kindRSH = false;
				bool kindBSH = false;
				bool kindRSB = false;
				bool kindBSB = false;
				bool kindSP = false;
				bool kindRST = false;
				bool kindRSC = false;
				bool kindRSL = false;
				bool kindRSLC = false;
				bool kindRSFB = false;
				bool kindRSBAR = false;
				// The first switch matches names with their exact case, so the canonical spellings
				// are always accepted whatever readUpLow holds.
				switch (lists[i].ChildNodes[j].Name)
				{
					case "StbSecRoll-H":
						kindRSH = true;
						break;
					case "StbSecBuild-H":
						kindBSH = true;
						break;
					case "StbSecRoll-BOX":
						kindRSB = true;
						break;
					case "StbSecBuild-BOX":
						kindBSB = true;
						break;
					case "StbSecPipe":
						kindSP = true;
						break;
					case "StbSecRoll-T":
						kindRST = true;
						break;
					case "StbSecRoll-C":
						kindRSC = true;
						break;
					case "StbSecRoll-L":
						kindRSL = true;
						break;
					case "StbSecRoll-LipC":
						kindRSLC = true;
						break;
					case "StbSecRoll-FB":
						kindRSFB = true;
						break;
					case "StbSecRoll-Bar":
						kindRSBAR = true;
						break;
				}
				// When readUpLow is false, the name is also upper-cased and matched again, so a
				// spelling such as "stbsecroll-h" sets the same flag. Setting a flag a second time
				// after an exact match changes nothing.
				if (readUpLow == false)
				{
					switch (lists[i].ChildNodes[j].Name.ToUpper())
					{
						case "STBSECROLL-H":
							kindRSH = true;
							break;
						case "STBSECBUILD-H":
							kindBSH = true;
							break;
						case "STBSECROLL-BOX":
							kindRSB = true;
							break;
						case "STBSECBUILD-BOX":
							kindBSB = true;
							break;
						case "STBSECPIPE":
							kindSP = true;
							break;
						case "STBSECROLL-T":
							kindRST = true;
							break;
						case "STBSECROLL-C":
							kindRSC = true;
							break;
						case "STBSECROLL-L":
							kindRSL = true;
							break;
						case "STBSECROLL-LIPC":
							kindRSLC = true;
							break;
						case "STBSECROLL-FB":
							kindRSFB = true;
							break;
						case "STBSECROLL-BAR":
							kindRSBAR = true;
							break;
					}
				}
				// A list is created only when it is still null. A list left from an earlier call,
				// or created by an earlier StbSecSteel node, is kept and shared.
				if (kindRSH == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_H == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_H = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_H_Class>();
					}
				}
				if (kindBSH == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecBuild_H == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecBuild_H = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_H_Class>();
					}
				}
				if (kindRSB == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_BOX == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_BOX = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOX_Class>();
					}
				}
				if (kindBSB == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecBuild_BOX == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecBuild_BOX = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOX_Class>();
					}
				}
				if (kindSP == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecPipe == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecPipe = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipe_Class>();
					}
				}
				if (kindRST == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_T == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_T = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_T_Class>();
					}
				}
				if (kindRSC == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_C == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_C = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class>();
					}
				}
				if (kindRSL == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_L == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_L = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class>();
					}
				}
				if (kindRSLC == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_LipC == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_LipC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class>();
					}
				}
				if (kindRSFB == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_FB == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_FB = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class>();
					}
				}
				if (kindRSBAR == true)
				{
					if (StbModel.StbSections.StbSecSteel.StbSecRoll_Bar == null)
					{
						StbModel.StbSections.StbSecSteel.StbSecRoll_Bar = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class>();
					}
				}
			}
			// The second loop uses the same two-stage name match as the first, so each child gets
			// the same kind in both loops. That keeps every Add pointed at a list the first loop
			// created.
			for (int j = 0; j < lists[i].ChildNodes.Count; j++)
			{
				count = count + 1;
				UpdateProgress(elmName + " 読み込み", (int)(((double)count / (double)kazu) * 100));
				// elm1 is the child being converted, and every attribute read below is taken from
				// it.
				XmlNode elm1 = lists[i].ChildNodes[j];
				bool kindRSH = false;
				bool kindBSH = false;
				bool kindRSB = false;
				bool kindBSB = false;
				bool kindSP = false;
				bool kindRST = false;
				bool kindRSC = false;
				bool kindRSL = false;
				bool kindRSLC = false;
				bool kindRSFB = false;
				bool kindRSBAR = false;
				switch (lists[i].ChildNodes[j].Name)
				{
					case "StbSecRoll-H":
						kindRSH = true;
						break;
					case "StbSecBuild-H":
						kindBSH = true;
						break;
					case "StbSecRoll-BOX":
						kindRSB = true;
						break;
					case "StbSecBuild-BOX":
						kindBSB = true;
						break;
					case "StbSecPipe":
						kindSP = true;
						break;
					case "StbSecRoll-T":
						kindRST = true;
						break;
					case "StbSecRoll-C":
						kindRSC = true;
						break;
					case "StbSecRoll-L":
						kindRSL = true;
						break;
					case "StbSecRoll-LipC":
						kindRSLC = true;
						break;
					case "StbSecRoll-FB":
						kindRSFB = true;
						break;
					case "StbSecRoll-Bar":
						kindRSBAR = true;
						break;
				}
				if (readUpLow == false)
				{
					switch (lists[i].ChildNodes[j].Name.ToUpper())
					{
						case "STBSECROLL-H":
							kindRSH = true;
							break;
						case "STBSECBUILD-H":
							kindBSH = true;
							break;
						case "STBSECROLL-BOX":
							kindRSB = true;
							break;
						case "STBSECBUILD-BOX":
							kindBSB = true;
							break;
						case "STBSECPIPE":
							kindSP = true;
							break;
						case "STBSECROLL-T":
							kindRST = true;
							break;
						case "STBSECROLL-C":
							kindRSC = true;
							break;
						case "STBSECROLL-L":
							kindRSL = true;
							break;
						case "STBSECROLL-LIPC":
							kindRSLC = true;
							break;
						case "STBSECROLL-FB":
							kindRSFB = true;
							break;
						case "STBSECROLL-BAR":
							kindRSBAR = true;
							break;
					}
				}
				// A rolled H section reads name, type, the four dimensions A, B, t1 and t2, and
				// the fillet value r. These seven names must match the allowed list for
				// StbSecRoll-H in the checking loop.
				if (kindRSH == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_H_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_H_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.type = GetAttribute(elm1, "type");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t1 = GetAttributeDouble(elm1, "t1");
					stb.t2 = GetAttributeDouble(elm1, "t2");
					stb.r = GetAttributeDouble(elm1, "r");
					// Sections are appended in document order. There is no check for a repeated
					// name, so two children with the same name give two entries.
					StbModel.StbSections.StbSecSteel.StbSecRoll_H.Add(stb);
				}
				// A built H section reads name, A, B, t1 and t2 only, without type or r. Any type
				// or r attribute on it is reported by the checking loop instead.
				if (kindBSH == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_H_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_H_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t1 = GetAttributeDouble(elm1, "t1");
					stb.t2 = GetAttributeDouble(elm1, "t2");
					StbModel.StbSections.StbSecSteel.StbSecBuild_H.Add(stb);
				}
				// A rolled box reads a single thickness t and an upper-case R. These differ from
				// the t1, t2 and r names used by the H and T kinds.
				if (kindRSB == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOX_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOX_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.type = GetAttribute(elm1, "type");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t = GetAttributeDouble(elm1, "t");
					stb.R = GetAttributeDouble(elm1, "R");
					StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Add(stb);
				}
				// A built box reads the same five attributes as a built H section: name, A, B, t1
				// and t2.
				if (kindBSB == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOX_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOX_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t1 = GetAttributeDouble(elm1, "t1");
					stb.t2 = GetAttributeDouble(elm1, "t2");
					StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Add(stb);
				}
				// A pipe section reads only name, diameter D and thickness t.
				if (kindSP == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipe_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipe_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.D = GetAttributeDouble(elm1, "D");
					stb.t = GetAttributeDouble(elm1, "t");
					StbModel.StbSections.StbSecSteel.StbSecPipe.Add(stb);
				}
				// A rolled T section reads the same seven attributes as a rolled H section.
				if (kindRST == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_T_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_T_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.type = GetAttribute(elm1, "type");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t1 = GetAttributeDouble(elm1, "t1");
					stb.t2 = GetAttributeDouble(elm1, "t2");
					stb.r = GetAttributeDouble(elm1, "r");
					StbModel.StbSections.StbSecSteel.StbSecRoll_T.Add(stb);
				}
				// A rolled C section adds the two radii r1 and r2 and the boolean side attribute
				// to the H-style dimensions.
				if (kindRSC == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.type = GetAttribute(elm1, "type");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t1 = GetAttributeDouble(elm1, "t1");
					stb.t2 = GetAttributeDouble(elm1, "t2");
					stb.r1 = GetAttributeDouble(elm1, "r1");
					stb.r2 = GetAttributeDouble(elm1, "r2");
					// The side attribute is read through getNodeAttributeBoolean, while the numeric
					// dimensions use GetAttributeDouble.
					stb.side = getNodeAttributeBoolean(elm1, "side");
					StbModel.StbSections.StbSecSteel.StbSecRoll_C.Add(stb);
				}
				// A rolled L section reads the same nine attributes as a rolled C section, side
				// included.
				if (kindRSL == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.type = GetAttribute(elm1, "type");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t1 = GetAttributeDouble(elm1, "t1");
					stb.t2 = GetAttributeDouble(elm1, "t2");
					stb.r1 = GetAttributeDouble(elm1, "r1");
					stb.r2 = GetAttributeDouble(elm1, "r2");
					stb.side = getNodeAttributeBoolean(elm1, "side");
					StbModel.StbSections.StbSecSteel.StbSecRoll_L.Add(stb);
				}
				// A lip channel uses H, A, C and t for its dimensions, plus type and side. It
				// reads no B value.
				if (kindRSLC == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.type = GetAttribute(elm1, "type");
					stb.H = GetAttributeDouble(elm1, "H");
					stb.A = GetAttributeDouble(elm1, "A");
					stb.C = GetAttributeDouble(elm1, "C");
					stb.t = GetAttributeDouble(elm1, "t");
					stb.side = getNodeAttributeBoolean(elm1, "side");
					StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Add(stb);
				}
				// A flat bar reads only name, B and t.
				if (kindRSFB == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.B = GetAttributeDouble(elm1, "B");
					stb.t = GetAttributeDouble(elm1, "t");
					StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Add(stb);
				}
				// A round bar reads only name and R.
				if (kindRSBAR == true)
				{
					STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class stb = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class();
					stb.name = GetAttribute(elm1, "name");
					stb.R = GetAttributeDouble(elm1, "R");
					StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Add(stb);
				}
			}
		}
		// The checking loop only writes warnings. It runs after every StbSecSteel node has been
		// loaded, so all warnings come after the loading progress.
		for (int i = 0; i < lists.Count; i++)
		{
			for (int j = 0; j < lists[i].ChildNodes.Count; j++)
			{
				// checkKind starts as true, meaning unrecognised, and any accepted name clears it.
				// Because the tests are separate ifs rather than else-ifs, every comparison runs
				// even after a match.
				bool checkKind = true;
				// String.Compare with true ignores case here whatever readUpLow holds. So when
				// readUpLow is true, a child spelled "stbsecroll-h" raises no warning, yet it was
				// not loaded by either loop above.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-H", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecBuild-H", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-BOX", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecBuild-BOX", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecPipe", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-T", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-C", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-L", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-LipC", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-FB", true) == 0)
				{
					checkKind = false;
				}
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-Bar", true) == 0)
				{
					checkKind = false;
				}
				// ChildNodes also holds non-element nodes. A comment node, for example, has the
				// name "#comment" and is reported as an unrecognised child here.
				if (checkKind == true)
				{
					WriteMessage(elmName + "に認識できない子要素があります。[" + lists[i].ChildNodes[j].Name + "]");
				}
				// Attributes is read only after the name matched a known element kind. Non-element
				// child nodes never reach an attribute loop.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-H", true) == 0)
				{
					// Each attribute of the child is tested against the names that the filling
					// loop reads for that kind. Keep the two in step: an attribute read above but
					// left out of this list would be loaded and still reported.
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						// The flag is reset for each attribute, so one unknown attribute does not
						// cause warnings for the accepted ones after it.
						checkKind = true;
						// Attribute names are also compared without case. An attribute spelled
						// "NAME" passes this check even though the filling loop passed "name" to
						// GetAttribute.
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "type", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "r", true) == 0)
						{
							checkKind = false;
						}
						// For example, a StbSecRoll-H child carrying an attribute named t3 matches
						// none of the seven names above. It produces one warning with t3 in
						// brackets, and every other attribute stays silent.
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The allowed list for a built H section has five names. A type or r attribute on
				// it is reported, matching the fields the filling loop reads for this kind.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecBuild-H", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The rolled box list accepts t and R and leaves out t1, t2 and r. Because the
				// compare ignores case, a lower-case r is accepted as R here.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-BOX", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "type", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "R", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The built box list has the same five names as the built H list.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecBuild-BOX", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// A pipe accepts only name, D and t. Any dimension named like the H kinds, such as
				// A, is reported.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecPipe", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The rolled T list has the same seven names as the rolled H list.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-T", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "type", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "r", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The rolled C list holds nine names, including r1, r2 and side, in step with what
				// the filling loop reads for StbSecRoll-C.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-C", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "type", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "r1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "r2", true) == 0)
						{
							checkKind = false;
						}
						// side is accepted for the C, L and LipC kinds only, which are the kinds
						// whose objects read it through getNodeAttributeBoolean.
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "side", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The rolled L list has the same nine names as the rolled C list.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-L", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "type", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t2", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "r1", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "r2", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "side", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// The lip channel list accepts H and C, which no other kind uses, and does not
				// accept B.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-LipC", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "type", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "H", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "A", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "C", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "side", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// A flat bar accepts only name, B and t.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-FB", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "B", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "t", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
				// A round bar accepts only name and R. Since the compare ignores case, a
				// lower-case r is also accepted.
				if (String.Compare(lists[i].ChildNodes[j].Name, "StbSecRoll-Bar", true) == 0)
				{
					for (int k = 0; k < lists[i].ChildNodes[j].Attributes.Count; k++)
					{
						checkKind = true;
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "name", true) == 0)
						{
							checkKind = false;
						}
						if (String.Compare(lists[i].ChildNodes[j].Attributes[k].Name, "R", true) == 0)
						{
							checkKind = false;
						}
						if (checkKind == true)
						{
							WriteMessage(elmName + "に認識できない属性があります。[" + lists[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}
				}
			}
		}
		// The final 100 is sent only when StbSecSteel nodes exist. It closes the bar even when
		// those nodes have no children, because then kazu is 0 and no step inside the loops
		// reported progress.
		if (lists.Count > 0)
		{
			UpdateProgress(elmName + " 読み込み", 100);
		}
	}

}
