/*
 * Reads the StbSecOpen_RC elements that getElementsByTagName returns into
 * StbModel.StbSections.StbSecOpens_RC, then walks the same elements again to report attributes and
 * child elements it does not recognise. Each element becomes one StbSecOpen_RC item with id, guid
 * and name, plus an optional bar-arrangement object. In that object, slab bars fill a six-slot
 * array and wall bars fill a three-slot array, each indexed by the bar's pos attribute. Element
 * names and pos values match exactly, and also ignoring case when ReadUpLow is false. Progress
 * goes through pGauge and findings through UnknownMessage.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;

// This is 「読み込み」 part of class.
public partial class STBclass20
{
// 【RC開口断面】読み込み
private void ReadStbSecOpen_RC(System.Xml.XmlDocument xdoc)
{
	// elmName is stored on the class, and every pGauge and UnknownMessage text below is built from
	// it.
	elmName="RC開口断面(StbSecOpen_RC)";// 進捗表示文字列
	pGauge(elmName + " 読み込み", 0);
	XmlNodeList xnl_selections0_nodes;
	xnl_selections0_nodes = getElementsByTagName(xdoc, "StbSecOpen_RC");
	// With no matching elements the method leaves StbSecOpens_RC untouched, possibly null, and
	// sends no final 100% gauge.
	if(xnl_selections0_nodes.Count>0)
	{
		// The list is created only when absent, so items read here are appended after any already
		// present rather than replacing them.
		if(StbModel.StbSections.StbSecOpens_RC==null) 
		{
			StbModel.StbSections.StbSecOpens_RC= new List<StbModelClass.StbSectionsClass.StbSecOpen_RC>();
		}
		for (int i = 0; i<xnl_selections0_nodes.Count; i+=1)
		{
			// Progress is the floored share of elements started; with 3 elements, i=0 gives
			// floor(1/3*100)=33, i=1 gives 66 and i=2 gives 100.
			pGauge(elmName + " 読み込み", (int)Math.Floor((double)(i+1) / (xnl_selections0_nodes.Count) * (100) ));
			StbModelClass.StbSectionsClass.StbSecOpen_RC item=new StbModelClass.StbSectionsClass.StbSecOpen_RC();
			item.id=getNodeAttributeInt(xnl_selections0_nodes[i], "id");
			item.guid=getNodeAttributeString(xnl_selections0_nodes[i], "guid");
			item.name=getNodeAttributeString(xnl_selections0_nodes[i], "name");
			// This first pass over the children only allocates the arrangement object, because the
			// filling pass below dereferences it. A section without such a child keeps a null
			// arrangement. If there are several arrangement children, each allocation replaces the
			// previous one before anything is filled, so all their bars go into the last object.
			for (int j0 = 0; j0<xnl_selections0_nodes[i].ChildNodes.Count; j0+=1)
			{
				bool bo=false;
				if (xnl_selections0_nodes[i].ChildNodes[j0].Name=="StbSecBarArrangementOpen_RC") bo=true;
				// With ReadUpLow false the name also matches regardless of case, e.g.
				// stbsecbararrangementopen_rc.
				if (ReadUpLow==false && xnl_selections0_nodes[i].ChildNodes[j0].Name.ToUpper()=="STBSECBARARRANGEMENTOPEN_RC") bo=true;
				if(bo)
				{
					item.StbSecBarArrangementOpen_RC=new StbModelClass.StbSectionsClass.StbSecOpen_RC.StbSecBarArrangementOpen_RCClass();
				}
			}
			for (int j1 = 0; j1<xnl_selections0_nodes[i].ChildNodes.Count; j1+=1)
			{
				XmlNodeList xnl_selections2_nodes=null;
				bool bo=false;
				if (xnl_selections0_nodes[i].ChildNodes[j1].Name=="StbSecBarArrangementOpen_RC") bo=true;
				if (ReadUpLow==false && xnl_selections0_nodes[i].ChildNodes[j1].Name.ToUpper()=="STBSECBARARRANGEMENTOPEN_RC") bo=true;
				if(bo)
				{
					xnl_selections2_nodes=xnl_selections0_nodes[i].ChildNodes[j1].ChildNodes;
					// Arrays are sized before any bar is stored: 6 slots for slab bars and 3 for
					// wall bars. This runs once per arrangement child, so a later arrangement
					// child that has slab or wall bars reallocates that array and drops bars
					// stored from an earlier one.
					for (int j2 = 0; j2<xnl_selections2_nodes.Count; j2+=1)
					{
						bool b0=false;
						bool b1=false;
						if (xnl_selections2_nodes[j2].Name=="StbSecBarOpen_RC_Slab") b0=true;
						if (xnl_selections2_nodes[j2].Name=="StbSecBarOpen_RC_Wall") b1=true;
						if (ReadUpLow==false && xnl_selections2_nodes[j2].Name.ToUpper()=="STBSECBAROPEN_RC_SLAB") b0=true;
						if (ReadUpLow==false && xnl_selections2_nodes[j2].Name.ToUpper()=="STBSECBAROPEN_RC_WALL") b1=true;
						if(b0)
						{
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab=new StbModelClass.StbSectionsClass.StbSecOpen_RC.StbSecBarArrangementOpen_RCClass.StbSecBarOpen_RC_SlabClass[6];
						}
						else if(b1)
						{
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall=new StbModelClass.StbSectionsClass.StbSecOpen_RC.StbSecBarArrangementOpen_RCClass.StbSecBarOpen_RC_WallClass[3];
						}
					}
					for (int j2 = 0; j2<xnl_selections2_nodes.Count; j2+=1)
					{
						string ss0=null;
						bool b0=false;
						bool b1=false;
						if (xnl_selections2_nodes[j2].Name=="StbSecBarOpen_RC_Slab") b0=true;
						if (xnl_selections2_nodes[j2].Name=="StbSecBarOpen_RC_Wall") b1=true;
						if (ReadUpLow==false && xnl_selections2_nodes[j2].Name.ToUpper()=="STBSECBAROPEN_RC_SLAB") b0=true;
						if (ReadUpLow==false && xnl_selections2_nodes[j2].Name.ToUpper()=="STBSECBAROPEN_RC_WALL") b1=true;
						if(b0)
						{
							ss0=getNodeAttributeString(xnl_selections2_nodes[j2], "pos");
							// pos picks the slot: X_TOP 0, X_BOTTOM 1, Y_TOP 2, Y_BOTTOM 3,
							// DIAGONAL_TOP 4, DIAGONAL_BOTTOM 5. Any other value keeps the default
							// slot 1.
							int ii0=1;
							if(ss0=="X_TOP")ii0=0;
							if(ss0=="X_BOTTOM")ii0=1;
							if(ss0=="Y_TOP")ii0=2;
							if(ss0=="Y_BOTTOM")ii0=3;
							if(ss0=="DIAGONAL_TOP")ii0=4;
							if(ss0=="DIAGONAL_BOTTOM")ii0=5;
							// Repeats the mapping on the upper-cased value, so x_top also reaches
							// slot 0, while pos itself is stored as written rather than
							// upper-cased.
							if (ReadUpLow==false)
							{
							if(ss0.ToUpper()=="X_TOP")ii0=0;
							if(ss0.ToUpper()=="X_BOTTOM")ii0=1;
							if(ss0.ToUpper()=="Y_TOP")ii0=2;
							if(ss0.ToUpper()=="Y_BOTTOM")ii0=3;
							if(ss0.ToUpper()=="DIAGONAL_TOP")ii0=4;
							if(ss0.ToUpper()=="DIAGONAL_BOTTOM")ii0=5;
							}
							// A fresh object is made per bar, so a second bar with the same pos
							// replaces the first in its slot, and slots that no bar names stay
							// null.
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[ii0]=new StbModelClass.StbSectionsClass.StbSecOpen_RC.StbSecBarArrangementOpen_RCClass.StbSecBarOpen_RC_SlabClass();
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[ii0].pos=ss0;
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[ii0].strength=getNodeAttributeString(xnl_selections2_nodes[j2], "strength");
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[ii0].D=getNodeAttributeString(xnl_selections2_nodes[j2], "D");
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[ii0].N=getNodeAttributeInt(xnl_selections2_nodes[j2], "N");
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[ii0].length=getNodeAttributeDouble(xnl_selections2_nodes[j2], "length");
						}
						else if(b1)
						{
							ss0=getNodeAttributeString(xnl_selections2_nodes[j2], "pos");
							// Wall slots are VERTICAL 0, HORIZONTAL 1 and DIAGONAL 2; any other
							// pos keeps the default slot 1.
							int ii0=1;
							if(ss0=="VERTICAL")ii0=0;
							if(ss0=="HORIZONTAL")ii0=1;
							if(ss0=="DIAGONAL")ii0=2;
							if (ReadUpLow==false)
							{
							if(ss0.ToUpper()=="VERTICAL")ii0=0;
							if(ss0.ToUpper()=="HORIZONTAL")ii0=1;
							if(ss0.ToUpper()=="DIAGONAL")ii0=2;
							}
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[ii0]=new StbModelClass.StbSectionsClass.StbSecOpen_RC.StbSecBarArrangementOpen_RCClass.StbSecBarOpen_RC_WallClass();
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[ii0].pos=ss0;
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[ii0].strength=getNodeAttributeString(xnl_selections2_nodes[j2], "strength");
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[ii0].D=getNodeAttributeString(xnl_selections2_nodes[j2], "D");
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[ii0].N=getNodeAttributeInt(xnl_selections2_nodes[j2], "N");
							item.StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[ii0].length=getNodeAttributeDouble(xnl_selections2_nodes[j2], "length");
						}
					}
				}
			}
			// Each element yields exactly one item, added even when it had no arrangement child.
			StbModel.StbSections.StbSecOpens_RC.Add(item);
		}
		// node_unknownの表示
		for (int i = 0; i<xnl_selections0_nodes.Count; i+=1)
		{
			for (int j = 0; j<xnl_selections0_nodes[i].Attributes.Count; j+=1)
			{
				bool bo=true;
				if (string.Compare(xnl_selections0_nodes[i].Attributes[j].Name, ("id"), true)==0) bo=false;
				if (string.Compare(xnl_selections0_nodes[i].Attributes[j].Name, ("guid"), true)==0) bo=false;
				if (string.Compare(xnl_selections0_nodes[i].Attributes[j].Name, ("name"), true)==0) bo=false;
				if (bo) UnknownMessage(elmName + "に認識できない属性があります。[" + xnl_selections0_nodes[i].Attributes[j].Name + "]");
			}
			for (int j = 0; j<xnl_selections0_nodes[i].ChildNodes.Count; j+=1)
			{
				bool bo=true;
				if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].Name, ("StbSecBarArrangementOpen_RC"), true)==0) bo=false;
				if (bo) UnknownMessage(elmName + "に認識できない子要素があります。[" + xnl_selections0_nodes[i].ChildNodes[j].Name + "]");
				// Only an arrangement child is descended into, and its children are checked
				// against the slab and wall bar names.
				if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].Name, ("StbSecBarArrangementOpen_RC"), true)==0)
				{
					for (int j0 = 0; j0<xnl_selections0_nodes[i].ChildNodes[j].ChildNodes.Count; j0+=1)
					{
						bo=true;
						if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Name, ("StbSecBarOpen_RC_Slab"), true)==0) bo=false;
						if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Name, ("StbSecBarOpen_RC_Wall"), true)==0) bo=false;
						if (bo) UnknownMessage(elmName + "に認識できない子要素があります。[" + xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Name + "]");
						if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Name, ("StbSecBarOpen_RC_Slab"), true)==0)
						{
							// Slab bars accept exactly pos, strength, D, N and length; anything
							// else is reported as an unknown attribute.
							for (int j1 = 0; j1<xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes.Count; j1+=1)
							{
								bo=true;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("pos"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("strength"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("D"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("N"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("length"), true)==0) bo=false;
								if (bo) UnknownMessage(elmName + "に認識できない属性があります。[" + xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name + "]");
							}
						}
						if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Name, ("StbSecBarOpen_RC_Wall"), true)==0)
						{
							// Wall bars are checked against the same five attribute names as slab
							// bars.
							for (int j1 = 0; j1<xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes.Count; j1+=1)
							{
								bo=true;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("pos"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("strength"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("D"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("N"), true)==0) bo=false;
								if (string.Compare(xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name, ("length"), true)==0) bo=false;
								if (bo) UnknownMessage(elmName + "に認識できない属性があります。[" + xnl_selections0_nodes[i].ChildNodes[j].ChildNodes[j0].Attributes[j1].Name + "]");
							}
						}
					}
				}
			}
		}
		// The final gauge comes after validation, so it shows completion only once all reporting
		// has been done.
		pGauge(elmName + " 読み込み", 100);
	}
}
}
