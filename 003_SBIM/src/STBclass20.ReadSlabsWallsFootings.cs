/*
 * Reads slab, wall, footing and strip-footing elements from the loaded XmlDocument into the lists
 * under StbModel.StbMembers. The four readers share one order of steps: set the shared elmName,
 * report 0 percent through ProgressPer, get the element nodes with SelectStbNodeList, and, only
 * when some exist, build one model object per node from its attributes and append it. A second
 * pass over the same node list compares attribute names, and for slabs and walls also child and
 * grandchild element names, with the names each reader knows, and reports any other name through
 * AttributeNGmsg without stopping the read. Slabs and walls also read three child elements: a node
 * id order, an offset list and an open id list. Those names match exactly or, when ReadUpLow is
 * false, also without regard to case.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;

using System.Windows.Forms;


public partial class STBclass20 : object
{
	/// <summary>
	/// Fills StbModel.StbMembers.StbSlabs from every StbSlab node. Attributes become fields, and
	/// StbNodeIdOrder, StbSlabOffsetList and StbOpenIdList children become sub-objects. When no
	/// StbSlab node exists, only the 0 percent progress report happens and the slab list is left as
	/// it was.
	/// </summary>
	private void ReadStbSlabs(XmlDocument xdoc)
	{
		// elmName is a shared field. Each reader sets it first so that progress text and warnings
		// from AttributeNGmsg carry this member's label.
		elmName = "スラブ(StbSlabs)";
		this.ProgressPer(elmName + " 読み込み", 0);
		// This one node list drives both the build loop and the later validation loop, so both
		// visit the same elements in the same order.
		XmlNodeList xnl = this.SelectStbNodeList(xdoc, "StbSlab");
		if (xnl.Count > 0)
		{
			if (this.StbModel.StbMembers.StbSlabs == null)
			{
				this.StbModel.StbMembers.StbSlabs = new List<StbModelClass.StbMembersClass.StbSlab>();
			}
			// Whatever the null check left, the slab list is then replaced by an empty list, so
			// after this call it holds only the slabs read here. The wall and footing readers
			// instead keep an existing list and append to it.
			this.StbModel.StbMembers.StbSlabs = new List<STBclass20.StbModelClass.StbMembersClass.StbSlab>();
			for (int i = 0; i < xnl.Count; i++)
			{
				// Progress is the share of nodes done, truncated to int. With 3 slabs the loop
				// reports 33, 66 and then 100, since (1/3)*100 = 33.3 becomes 33.
				this.ProgressPer(elmName + " 読み込み", (int)(((double)(i + 1) / (double)xnl.Count) * 100.0));

				// Each attribute goes through a helper chosen by its type: int for ids, string for
				// text, double for sizes and angles, and a bool helper for isFoundation, which is
				// given false as its extra argument.
				StbModelClass.StbMembersClass.StbSlab StbSlab = new StbModelClass.StbMembersClass.StbSlab
				{
					id = this.getNodeAttributeInt(xnl[i], "id"),
					guid = this.StbNodeAttributeToString(xnl[i], "guid"),
					name = this.StbNodeAttributeToString(xnl[i], "name"),
					id_section = this.getNodeAttributeInt(xnl[i], "id_section"),
					kind_structure = this.StbNodeAttributeToString(xnl[i], "kind_structure"),
					kind_slab = this.StbNodeAttributeToString(xnl[i], "kind_slab"),
					thickness_add_top = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_top"),
					thickness_add_bottom = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_bottom"),
					direction_load = this.StbNodeAttributeToString(xnl[i], "direction_load"),
					angle_load = this.SelectStbNodeDoubleAttribute(xnl[i], "angle_load"),
					angle_main_bar_direction = this.SelectStbNodeDoubleAttribute(xnl[i], "angle_main_bar_direction"),
					isFoundation = this.SelectStbNodeBoolAttribute(xnl[i], "isFoundation", false),
					type_haunch = this.StbNodeAttributeToString(xnl[i], "type_haunch")
				};


				// The first child pass only records which container children exist, so their
				// holder objects are created before the second pass writes into them. The offset
				// and open-id branches below set a list on StbSlabOffsetList and StbOpenIdList and
				// rely on that holder already being there.
				bool flag3 = false;
				bool flag4 = false;
				bool flag5 = false;
				for (int j = 0; j < xnl[i].ChildNodes.Count; j++)
				{
					switch (xnl[i].ChildNodes[j].Name)
					{
						case "StbNodeIdOrder":
							flag3 = true;
							break;
						case "StbSlabOffsetList":
							flag4 = true;
							break;
						case "StbOpenIdList":
							flag5 = true;
							break;
					}


					// When ReadUpLow is false the name is also compared in upper case, so a child
					// spelled "stbopenidlist" still counts. When it is true, only the exact
					// spelling counts.
					if (!this.ReadUpLow)
					{
						switch (xnl[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBNODEIDORDER":
								flag3 = true;
								break;
							case "STBSLABOFFSETLIST":
								flag4 = true;
								break;
							case "STBOPENIDLIST":
								flag5 = true;
								break;
						}
					}
				}
				// A missing child gets no holder here, so that property keeps whatever value the
				// StbSlab object was created with.
				if (flag3 == true)
				{
					StbSlab.StbNodeIdOrder = new StbModelClass.StbNodeIdOrderClass();
				}
				if (flag4 == true)
				{
					StbSlab.StbSlabOffsetList = new StbModelClass.StbMembersClass.StbSlab.StbSlabOffsetListClass();
				}
				if (flag5 == true)
				{
					StbSlab.StbOpenIdList = new STBclass20.StbModelClass.StbMembersClass.StbSlab.StbOpenIdListClass();
				}
				for (int j = 0; j < xnl[i].ChildNodes.Count; j++)
				{
					// xnl2 is re-read from the slab's own children on every pass, because the
					// offset and open-id branches overwrite it with that child's grandchildren.
					XmlNodeList xnl2 = xnl[i].ChildNodes;
					bool flag6 = false;
					bool flag7 = false;
					bool flag8 = false;
					switch (xnl2[j].Name)
					{
						case "StbNodeIdOrder":
							flag6 = true;
							break;
						case "StbSlabOffsetList":
							flag7 = true;
							break;
						case "StbOpenIdList":
							flag8 = true;
							break;
					}


					if (!this.ReadUpLow)
					{
						switch (xnl2[j].Name.ToUpper())
						{
							case "STBNODEIDORDER":
								flag6 = true;
								break;
							case "STBSLABOFFSETLIST":
								flag7 = true;
								break;
							case "STBOPENIDLIST":
								flag8 = true;
								break;
						}
					}





					if (flag6 == true)
					{
						// getIntList is given a space as separator to turn this element into the
						// node id list. If a slab has this child twice, the later one replaces the
						// earlier one.
						StbSlab.StbNodeIdOrder = new StbModelClass.StbNodeIdOrderClass
						{
							id = this.getIntList(xnl2[j], ' ')
						};
					}
					else if (flag7 == true)
					{
						xnl2 = xnl[i].ChildNodes[j].ChildNodes;
						// A new list is started each time, so if this child appears twice only the
						// entries of the last one remain. Every grandchild becomes an offset
						// whatever its name; names are only checked in the validation pass.
						StbSlab.StbSlabOffsetList.StbSlabOffset = new List<STBclass20.StbModelClass.StbMembersClass.StbSlab.StbSlabOffsetListClass.StbSlabOffsetClass>();
						for (int k = 0; k < xnl2.Count; k++)
						{
							StbModelClass.StbMembersClass.StbSlab.StbSlabOffsetListClass.StbSlabOffsetClass StbSlabOffset = new StbModelClass.StbMembersClass.StbSlab.StbSlabOffsetListClass.StbSlabOffsetClass
							{
								id_node = this.getNodeAttributeInt(xnl2[k], "id_node"),
								offset_X = this.SelectStbNodeDoubleAttribute(xnl2[k], "offset_X"),
								offset_Y = this.SelectStbNodeDoubleAttribute(xnl2[k], "offset_Y"),
								offset_Z = this.SelectStbNodeDoubleAttribute(xnl2[k], "offset_Z")
							};
							StbSlab.StbSlabOffsetList.StbSlabOffset.Add(StbSlabOffset);
						}
					}
					else if (flag8 == true)
					{
						xnl2 = xnl[i].ChildNodes[j].ChildNodes;
						// As with offsets, every grandchild becomes an open id whatever its name,
						// and a repeated StbOpenIdList keeps only its last entries.
						StbSlab.StbOpenIdList.StbOpenId = new List<STBclass20.StbModelClass.StbMembersClass.StbSlab.StbOpenIdListClass.StbOpenIdClass>();
						for (int k = 0; k < xnl2.Count; k++)
						{
							STBclass20.StbModelClass.StbMembersClass.StbSlab.StbOpenIdListClass.StbOpenIdClass StbOpenId = new StbModelClass.StbMembersClass.StbSlab.StbOpenIdListClass.StbOpenIdClass
							{
								id = this.getNodeAttributeInt(xnl2[k], "id")
							};
							StbSlab.StbOpenIdList.StbOpenId.Add(StbOpenId);
						}
					}
				}
				// The slab is added only after all its children are read, so list order follows
				// document order.
				this.StbModel.StbMembers.StbSlabs.Add(StbSlab);
			}



			// Validation runs after every slab is stored, so a message never prevents an element
			// from being read. String.Compare with ignoreCase true makes these checks
			// case-insensitive whatever ReadUpLow is, so "ID" passes here. Because of this, a
			// child that differs from a known name only in case raises no message even when
			// ReadUpLow = true kept it from being read.
			for (int i = 0; i < xnl.Count; i++)
			{
				for (int j = 0; j < xnl[i].Attributes.Count; j++)
				{
					bool flag = true;
					if (String.Compare(xnl[i].Attributes[j].Name, "id", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "guid", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "name", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_section", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "kind_structure", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "kind_slab", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_top", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_bottom", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "direction_load", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "angle_load", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "angle_main_bar_direction", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "isFoundation", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "type_haunch", true) == 0)
					{
						flag = false;
					}
					// The message is elmName, then Japanese text saying there is an unrecognized
					// attribute, then the attribute name in brackets.
					if (flag)
					{
						this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].Attributes[j].Name + "]");
					}
				}
				// Child elements other than the three known ones are reported. Their content is
				// neither read nor checked further.
				for (int j = 0; j < xnl[i].ChildNodes.Count; j++)
				{
					bool flag = true;
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbNodeIdOrder", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbSlabOffsetList", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbOpenIdList", true) == 0)
					{
						flag = false;
					}
					if (flag)
					{
						this.AttributeNGmsg(elmName + "に認識できない子要素があります。[" + xnl[i].ChildNodes[j].Name + "]");
					}
					// StbNodeIdOrder's content gets no check here. Only the two list children have
					// their entries inspected.
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbNodeIdOrder", true) == 0)
					{
					}
					else if (String.Compare(xnl[i].ChildNodes[j].Name, "StbSlabOffsetList", true) == 0)
					{
						// Each entry is checked for the StbSlabOffset name and for attributes
						// limited to id_node and offset_X, offset_Y and offset_Z. Its attributes
						// are still checked when the entry's name was already reported. flag is
						// reused for each check.
						for (int k = 0; k < xnl[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							flag = true;
							if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Name, "StbSlabOffset", true) == 0)
							{
								flag = false;
							}
							if (flag)
							{
								this.AttributeNGmsg(elmName + "に認識できない子要素があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}
							for (int l = 0; l < xnl[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
							{
								flag = true;
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "id_node", true) == 0)
								{
									flag = false;
								}
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "offset_X", true) == 0)
								{
									flag = false;
								}
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "offset_Y", true) == 0)
								{
									flag = false;
								}
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "offset_Z", true) == 0)
								{
									flag = false;
								}
								if (flag)
								{
									this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
								}
							}
						}
					}
					else if (String.Compare(xnl[i].ChildNodes[j].Name, "StbOpenIdList", true) == 0)
					{
						// Each entry is checked for the StbOpenId name and for having no attribute
						// other than id.
						for (int k = 0; k < xnl[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							flag = true;
							if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Name, "StbOpenId", true) == 0)
							{
								flag = false;
							}
							if (flag)
							{
								this.AttributeNGmsg(elmName + "に認識できない子要素があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}
							for (int l = 0; l < xnl[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
							{
								flag = true;
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "id", true) == 0)
								{
									flag = false;
								}
								if (flag)
								{
									this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
								}
							}
						}
					}
				}
			}
			// The loop already reached 100 on its last node. This final report repeats it after
			// validation has finished.
			this.ProgressPer(elmName + " 読み込み", 100);
		}
	}


	/// <summary>
	/// Fills StbModel.StbMembers.StbWalls from every StbWall node, in the same way as the slab
	/// reader, with StbWallOffsetList in place of the slab offset list. Unlike the slab reader, an
	/// existing wall list is kept and new walls are appended to it.
	/// </summary>
	private void ReadStbWalls(XmlDocument xdoc)
	{
		elmName = "壁(StbWalls)";
		this.ProgressPer(elmName + " 読み込み", 0);
		XmlNodeList xnl = this.SelectStbNodeList(xdoc, "StbWall");
		if (xnl.Count > 0)
		{
			// The list is created only when null, so walls already in the model stay and the new
			// ones follow them.
			if (this.StbModel.StbMembers.StbWalls == null)
			{
				this.StbModel.StbMembers.StbWalls = new List<StbModelClass.StbMembersClass.StbWall>();
			}
			for (int i = 0; i < xnl.Count; i++)
			{
				// Same truncated share as for slabs: with 4 walls the reports are 25, 50, 75 and
				// 100.
				this.ProgressPer(elmName + " 読み込み", (int)(((double)(i + 1) / (double)xnl.Count) * 100.0));
				// Besides the shared id, name and section fields, walls read thickness additions
				// on the right and left, four slit values, isPress through the bool helper with
				// false, and sb_kind_bui as an int.
				StbModelClass.StbMembersClass.StbWall StbWall = new StbModelClass.StbMembersClass.StbWall
				{
					id = this.getNodeAttributeInt(xnl[i], "id"),
					guid = this.StbNodeAttributeToString(xnl[i], "guid"),
					name = this.StbNodeAttributeToString(xnl[i], "name"),
					id_section = this.getNodeAttributeInt(xnl[i], "id_section"),
					kind_structure = this.StbNodeAttributeToString(xnl[i], "kind_structure"),
					kind_layout = this.StbNodeAttributeToString(xnl[i], "kind_layout"),
					thickness_add_right = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_right"),
					thickness_add_left = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_left"),
					kind_wall = this.StbNodeAttributeToString(xnl[i], "kind_wall"),
					slit_upper = this.SelectStbNodeDoubleAttribute(xnl[i], "slit_upper"),
					slit_bottom = this.SelectStbNodeDoubleAttribute(xnl[i], "slit_bottom"),
					slit_right = this.SelectStbNodeDoubleAttribute(xnl[i], "slit_right"),
					slit_left = this.SelectStbNodeDoubleAttribute(xnl[i], "slit_left"),
					type_outside = this.StbNodeAttributeToString(xnl[i], "type_outside"),
					isPress = this.SelectStbNodeBoolAttribute(xnl[i], "isPress", false),
					sb_kind_bui = this.getNodeAttributeInt(xnl[i], "sb_kind_bui")
				};


				// Flags are reset for each child, so every container child present gets its holder
				// even though the branches are an if/else-if chain. The holders must exist before
				// the fill pass sets their lists.
				for (int j = 0; j < xnl[i].ChildNodes.Count; j++)
				{
					bool flag4 = false;
					bool flag5 = false;
					bool flag6 = false;
					switch (xnl[i].ChildNodes[j].Name)
					{
						case "StbNodeIdOrder":
							flag4 = true;
							break;
						case "StbWallOffsetList":
							flag5 = true;
							break;
						case "StbOpenIdList":
							flag6 = true;
							break;
					}
					if (!this.ReadUpLow)
					{
						switch (xnl[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBNODEIDORDER":
								flag4 = true;
								break;
							case "STBWALLOFFSETLIST":
								flag5 = true;
								break;
							case "STBOPENIDLIST":
								flag6 = true;
								break;
						}
					}


					if (flag4 == true)
					{
						StbWall.StbNodeIdOrder = new StbModelClass.StbNodeIdOrderClass();
					}
					else if (flag5 == true)
					{
						StbWall.StbWallOffsetList = new StbModelClass.StbMembersClass.StbWall.StbWallOffsetListClass();
					}
					else if (flag6 == true)
					{
						StbWall.StbOpenIdList = new STBclass20.StbModelClass.StbMembersClass.StbWall.StbOpenIdListClass();
					}
				}
				// The fill pass works like the slab one: node order by space-separated ids, and
				// offsets and open ids taken from every grandchild of their list element.
				for (int j = 0; j < xnl[i].ChildNodes.Count; j++)
				{
					XmlNodeList xnl2 = xnl[i].ChildNodes;
					bool flag7 = false;
					bool flag8 = false;
					bool flag9 = false;
					switch (xnl2[j].Name)
					{
						case "StbNodeIdOrder":
							flag7 = true;
							break;
						case "StbWallOffsetList":
							flag8 = true;
							break;
						case "StbOpenIdList":
							flag9 = true;
							break;
					}
					if (!this.ReadUpLow)
					{
						switch (xnl2[j].Name.ToUpper())
						{
							case "STBNODEIDORDER":
								flag7 = true;
								break;
							case "STBWALLOFFSETLIST":
								flag8 = true;
								break;
							case "STBOPENIDLIST":
								flag9 = true;
								break;
						}
					}

					if (flag7 == true)
					{
						StbWall.StbNodeIdOrder = new StbModelClass.StbNodeIdOrderClass
						{
							id = this.getIntList(xnl2[j], ' ')
						};
					}
					else if (flag8 == true)
					{
						// xnl2 now points at the grandchildren. The next child iteration resets it
						// at the top of the loop.
						xnl2 = xnl[i].ChildNodes[j].ChildNodes;
						// A repeated StbWallOffsetList starts a new list, so only its last
						// occurrence's entries remain.
						StbWall.StbWallOffsetList.StbWallOffset = new List<StbModelClass.StbMembersClass.StbWall.StbWallOffsetListClass.StbWallOffsetClass>();
						for (int k = 0; k < xnl2.Count; k++)
						{
							StbModelClass.StbMembersClass.StbWall.StbWallOffsetListClass.StbWallOffsetClass StbWallOffset = new StbModelClass.StbMembersClass.StbWall.StbWallOffsetListClass.StbWallOffsetClass
							{
								id_node = this.getNodeAttributeInt(xnl2[k], "id_node"),
								offset_X = this.SelectStbNodeDoubleAttribute(xnl2[k], "offset_X"),
								offset_Y = this.SelectStbNodeDoubleAttribute(xnl2[k], "offset_Y"),
								offset_Z = this.SelectStbNodeDoubleAttribute(xnl2[k], "offset_Z")
							};
							StbWall.StbWallOffsetList.StbWallOffset.Add(StbWallOffset);
						}
					}
					else if (flag9 == true)
					{
						xnl2 = xnl[i].ChildNodes[j].ChildNodes;
						// A repeated StbOpenIdList likewise keeps only its last entries.
						StbWall.StbOpenIdList.StbOpenId = new List<STBclass20.StbModelClass.StbMembersClass.StbWall.StbOpenIdListClass.StbOpenIdClass>();
						for (int k = 0; k < xnl2.Count; k++)
						{
							STBclass20.StbModelClass.StbMembersClass.StbWall.StbOpenIdListClass.StbOpenIdClass StbOpenId = new StbModelClass.StbMembersClass.StbWall.StbOpenIdListClass.StbOpenIdClass
							{
								id = this.getNodeAttributeInt(xnl2[k], "id")
							};
							StbWall.StbOpenIdList.StbOpenId.Add(StbOpenId);
						}
					}
				}
				// The wall is appended only after its children are filled in.
				this.StbModel.StbMembers.StbWalls.Add(StbWall);
			}



			// As for slabs, attribute names are compared ignoring case, and unknown ones only
			// produce a message. The walls already built are left unchanged.
			for (int i = 0; i < xnl.Count; i++)
			{
				for (int j = 0; j < xnl[i].Attributes.Count; j++)
				{
					bool flag = true;
					if (String.Compare(xnl[i].Attributes[j].Name, "id", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "guid", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "name", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_section", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "kind_structure", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "kind_layout", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_right", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_left", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "kind_wall", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "slit_upper", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "slit_bottom", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "slit_right", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "slit_left", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "type_outside", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "isPress", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "sb_kind_bui", true) == 0)
					{
						flag = false;
					}
					if (flag)
					{
						this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].Attributes[j].Name + "]");
					}
				}
				// Children other than StbNodeIdOrder, StbWallOffsetList and StbOpenIdList are
				// reported. Only the two list children have their entries checked further.
				for (int j = 0; j < xnl[i].ChildNodes.Count; j++)
				{
					bool flag = true;
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbNodeIdOrder", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbWallOffsetList", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbOpenIdList", true) == 0)
					{
						flag = false;
					}
					if (flag)
					{
						this.AttributeNGmsg(elmName + "に認識できない子要素があります。[" + xnl[i].ChildNodes[j].Name + "]");
					}
					if (String.Compare(xnl[i].ChildNodes[j].Name, "StbNodeIdOrder", true) == 0)
					{
					}
					else if (String.Compare(xnl[i].ChildNodes[j].Name, "StbWallOffsetList", true) == 0)
					{
						// Each entry is checked for the StbWallOffset name and for attributes
						// limited to id_node and offset_X, offset_Y and offset_Z.
						for (int k = 0; k < xnl[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							flag = true;
							if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Name, "StbWallOffset", true) == 0)
							{
								flag = false;
							}
							if (flag)
							{
								this.AttributeNGmsg(elmName + "に認識できない子要素があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}
							for (int l = 0; l < xnl[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
							{
								flag = true;
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "id_node", true) == 0)
								{
									flag = false;
								}
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "offset_X", true) == 0)
								{
									flag = false;
								}
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "offset_Y", true) == 0)
								{
									flag = false;
								}
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "offset_Z", true) == 0)
								{
									flag = false;
								}
								if (flag)
								{
									this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
								}
							}
						}
					}
					else if (String.Compare(xnl[i].ChildNodes[j].Name, "StbOpenIdList", true) == 0)
					{
						// Each entry is checked for the StbOpenId name and for having no attribute
						// other than id.
						for (int k = 0; k < xnl[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							flag = true;
							if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Name, "StbOpenId", true) == 0)
							{
								flag = false;
							}
							if (flag)
							{
								this.AttributeNGmsg(elmName + "に認識できない子要素があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}
							for (int l = 0; l < xnl[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
							{
								flag = true;
								if (String.Compare(xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "id", true) == 0)
								{
									flag = false;
								}
								if (flag)
								{
									this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
								}
							}
						}
					}
				}
			}

			// Reached only when walls were found, matching the slab reader.
			this.ProgressPer(elmName + " 読み込み", 100);
		}
	}


	/// <summary>
	/// Fills StbModel.StbMembers.StbFootings from every StbFooting node. Footings are read from
	/// attributes only, so child elements are neither read nor validated. An existing list is kept
	/// and appended to.
	/// </summary>
	private void ReadStbFootings(XmlDocument xdoc)
	{
		elmName = "フーチング(StbFootings)";
		this.ProgressPer(elmName + " 読み込み", 0);
		XmlNodeList xnl = this.SelectStbNodeList(xdoc, "StbFooting");
		if (xnl.Count > 0)
		{
			if (this.StbModel.StbMembers.StbFootings == null)
			{
				this.StbModel.StbMembers.StbFootings = new List<StbModelClass.StbMembersClass.StbFootingClass>();
			}
			for (int i = 0; i < xnl.Count; i++)
			{
				this.ProgressPer(elmName + " 読み込み", (int)(((double)(i + 1) / (double)xnl.Count) * 100.0));
				// A footing sits on one node, id_node, with a rotation, X and Y offsets, a bottom
				// level and thickness additions at both X ends, both Y ends, the top and the
				// bottom.
				StbModelClass.StbMembersClass.StbFootingClass StbFooting = new StbModelClass.StbMembersClass.StbFootingClass
				{
					id = this.getNodeAttributeInt(xnl[i], "id"),
					guid = this.StbNodeAttributeToString(xnl[i], "guid"),
					name = this.StbNodeAttributeToString(xnl[i], "name"),
					id_node = this.getNodeAttributeInt(xnl[i], "id_node"),
					rotate = this.SelectStbNodeDoubleAttribute(xnl[i], "rotate"),
					id_section = this.getNodeAttributeInt(xnl[i], "id_section"),
					offset_X = this.SelectStbNodeDoubleAttribute(xnl[i], "offset_X"),
					offset_Y = this.SelectStbNodeDoubleAttribute(xnl[i], "offset_Y"),
					level_bottom = this.SelectStbNodeDoubleAttribute(xnl[i], "level_bottom"),
					thickness_add_start_X = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_start_X"),
					thickness_add_end_X = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_end_X"),
					thickness_add_start_Y = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_start_Y"),
					thickness_add_end_Y = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_end_Y"),
					thickness_add_top = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_top"),
					thickness_add_bottom = this.SelectStbNodeDoubleAttribute(xnl[i], "thickness_add_bottom")
				};
				this.StbModel.StbMembers.StbFootings.Add(StbFooting);
			}




			// Only attribute names are compared here, ignoring case. There is no child-element
			// check, so any child a footing has goes unreported.
			for (int i = 0; i < xnl.Count; i++)
			{
				for (int j = 0; j < xnl[i].Attributes.Count; j++)
				{
					bool flag = true;
					if (String.Compare(xnl[i].Attributes[j].Name, "id", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "guid", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "name", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_node", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "rotate", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_section", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "offset_X", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "offset_Y", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "level_bottom", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_start_X", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_end_X", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_start_Y", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_end_Y", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_top", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "thickness_add_bottom", true) == 0)
					{
						flag = false;
					}
					if (flag)
					{
						this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].Attributes[j].Name + "]");
					}
				}
			}
			// Runs only when footings were found, so no 100 percent report follows the 0 percent
			// one when there are none.
			this.ProgressPer(elmName + " 読み込み", 100);
		}
	}

	/// <summary>
	/// Fills StbModel.StbMembers.StbStripFootings from every StbStripFooting node, from attributes
	/// only. An existing list is kept and appended to, and child elements are neither read nor
	/// checked.
	/// </summary>
	private void ReadStbStripFootings(XmlDocument xdoc)
	{
		elmName = "布基礎(StbStripFootings)";
		this.ProgressPer(this.elmName + " 読み込み", 0);
		XmlNodeList xnl = this.SelectStbNodeList(xdoc, "StbStripFooting");
		if (xnl.Count > 0)
		{
			if (StbModel.StbMembers.StbStripFootings == null)
			{
				this.StbModel.StbMembers.StbStripFootings = new List<StbModelClass.StbMembersClass.StbStripFootingClass>();
			}
			for (int i = 0; i < xnl.Count; i++)
			{
				this.ProgressPer(this.elmName + " 読み込み", (int)(((double)(i + 1) / (double)xnl.Count) * 100.0));
				// A strip footing spans from id_node_start to id_node_end. It also carries a
				// structure kind, a level, an offset and extension lengths at the start and end.
				StbModelClass.StbMembersClass.StbStripFootingClass StbStripFooting = new StbModelClass.StbMembersClass.StbStripFootingClass
				{
					id = this.getNodeAttributeInt(xnl[i], "id"),
					guid = this.StbNodeAttributeToString(xnl[i], "guid"),
					name = this.StbNodeAttributeToString(xnl[i], "name"),
					id_node_start = this.getNodeAttributeInt(xnl[i], "id_node_start"),
					id_node_end = this.getNodeAttributeInt(xnl[i], "id_node_end"),
					id_section = this.getNodeAttributeInt(xnl[i], "id_section"),
					kind_structure = this.StbNodeAttributeToString(xnl[i], "kind_structure"),
					level = this.SelectStbNodeDoubleAttribute(xnl[i], "level"),
					offset = this.SelectStbNodeDoubleAttribute(xnl[i], "offset"),
					length_ex_start = this.SelectStbNodeDoubleAttribute(xnl[i], "length_ex_start"),
					length_ex_end = this.SelectStbNodeDoubleAttribute(xnl[i], "length_ex_end")
				};
				this.StbModel.StbMembers.StbStripFootings.Add(StbStripFooting);
			}




			// As for footings, attribute names are compared ignoring case and child elements are
			// not examined.
			for (int i = 0; i < xnl.Count; i++)
			{
				for (int j = 0; j < xnl[i].Attributes.Count; j++)
				{
					bool flag = true;
					if (String.Compare(xnl[i].Attributes[j].Name, "id", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "guid", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "name", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_node_start", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_node_end", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "id_section", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "kind_structure", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "level", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "offset", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "length_ex_start", true) == 0)
					{
						flag = false;
					}
					if (String.Compare(xnl[i].Attributes[j].Name, "length_ex_end", true) == 0)
					{
						flag = false;
					}
					if (flag)
					{
						this.AttributeNGmsg(elmName + "に認識できない属性があります。[" + xnl[i].Attributes[j].Name + "]");
					}
				}
			}
			// Final report, made only when strip footings were found.
			this.ProgressPer(this.elmName + " 読み込み", 100);
		}
	}


}
