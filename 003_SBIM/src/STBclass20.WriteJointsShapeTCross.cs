/*
 * Serializes the model's StbJointColumnsShapeT and StbJointColumnsShapeCross joint lists into XML
 * elements appended under a caller-supplied parent element. Each writer sets the shared elmName
 * caption and reports 0% through P_Show. It then walks its list and builds one record element per
 * joint, holding id and an optional name and mark. Under that record it nests one child element
 * for each part object that is not null, in a fixed order. Progress is reported after each item
 * and again at 100% at the end, but only when the list has entries. The bolt_length attribute on
 * part elements is written only when StbCommon.app_name contains one of two application-name
 * substrings.
 */
using System;
using System.Xml;
using System.Windows.Forms;
	/// <summary>
	/// スキーマ2.0を扱うクラス
	/// </summary>
	public partial class STBclass20
	{
		//============================================================
		//	StbJointColumnsShapeT 書き込み
		//============================================================
		private void WriteStbJointColumnsShapeT(XmlDocument doc, XmlElement root_elem)
		{
			// elmName is a shared field used as the progress caption. Each writer overwrites it, so it
			// must be set before the first P_Show call below.
			elmName = "Ｓ柱継手・Ｔ形(StbJointColumnShapeT)";

			// プログレスバーの表示処理
			this.P_Show(elmName + " 書き込み" ,0);

			// Only the list itself is tested, so StbModel and StbJoints are dereferenced without a
			// check and must be non-null. When the list is null or empty, nothing is appended to
			// root_elem. In that case the progress bar stays at the 0% set above, because the
			// closing 100% call sits inside this block.
			if(null != StbModel.StbJoints.StbJointColumnsShapeT && StbModel.StbJoints.StbJointColumnsShapeT.Count>0)
			{
				// The list is reached through StbModel.StbJoints on every access, so it must not
				// be replaced or resized while this loop runs. The percent shown above is
				// (i+1)/Count*100, truncated by the int cast. For example, with Count = 3 the
				// calls report 33, 66 and 100, so the last item already reaches 100 before the
				// closing call repeats it.
				for(int i=0; i < StbModel.StbJoints.StbJointColumnsShapeT.Count; i++)
				{
					// プログレスバーの表示処理
					this.P_Show(elmName + " 書き込み" ,
						(int)((double)(i+1) / (double)StbModel.StbJoints.StbJointColumnsShapeT.Count * 100.0));

					//  <軸組フレーム継手接合データ>
					XmlElement StbJointColumnShapeT_elem1 = doc.CreateElement("StbJointColumnShapeT");
					// id is written unconditionally and first, so it leads the record's attribute
					// list in the serialized output. Elements come from doc, so doc must be the
					// document that owns root_elem for the later AppendChild to succeed.
					StbJointColumnShapeT_elem1.SetAttribute("id", StbModel.StbJoints.StbJointColumnsShapeT[i].id.ToString());
					// joint_name is optional. When it equals the empty string, the attribute is
					// left off entirely rather than written as joint_name="".
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].joint_name != "" )
					{
						// The value is passed as is, with no trimming or conversion.
						StbJointColumnShapeT_elem1.SetAttribute("joint_name", StbModel.StbJoints.StbJointColumnsShapeT[i].joint_name);
					}
					// joint_mark follows the same rule as joint_name: it is omitted only when it
					// equals the empty string.
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].joint_mark != "" )
					{
						StbJointColumnShapeT_elem1.SetAttribute("joint_mark", StbModel.StbJoints.StbJointColumnsShapeT[i].joint_mark);
					}

					// <S柱継手・T形>
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeT != null )
					{
						// The shape element is written only when its part object exists, and it
						// holds the plate and bolt designations plus the offset and clearance
						// values.
						XmlElement StbJointShapeT_elem = doc.CreateElement("StbJointShapeT");
						// strength_plate, strength_bolt and name_bolt go to SetAttribute without
						// an empty check, unlike joint_name and joint_mark. An empty value is
						// therefore still written, as an empty attribute.
						StbJointShapeT_elem.SetAttribute("strength_plate",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeT.strength_plate);
						StbJointShapeT_elem.SetAttribute("strength_bolt",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeT.strength_bolt);
						StbJointShapeT_elem.SetAttribute("name_bolt",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeT.name_bolt);
						// offset_T and clearance are converted with ToString() and no format
						// argument, so their text is the default formatting of their type under
						// the current culture.
						StbJointShapeT_elem.SetAttribute("offset_T",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeT.offset_T.ToString());
						StbJointShapeT_elem.SetAttribute("clearance",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeT.clearance.ToString());
						// The part is appended to the record element, not to root_elem. Siblings
						// come out in the order this method appends them: shape, FlangeH,
						// WebHLong, WebHShort, FlangeT, WebT.
						StbJointColumnShapeT_elem1.AppendChild(StbJointShapeT_elem);
					}

					// <S柱継手・T形フランジ（横）>
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH != null)
					{
						// A null FlangeH part produces no element at all, so a reader of the file
						// sees the part as absent rather than filled with default values.
						XmlElement StbJointShapeTFlangeH_elem = doc.CreateElement("StbJointShapeTFlangeH");
						// isZigzag is lower-cased after ToString(). A .NET bool prints as True or
						// False, so this yields true or false, the form XML boolean values use.
						StbJointShapeTFlangeH_elem.SetAttribute("isZigzag",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.isZigzag.ToString().ToLower());
						// The thirteen attributes from nf to inside_length are written with plain
						// ToString(). This method applies no unit conversion, rounding or range
						// check, so the output mirrors the model's values exactly.
						StbJointShapeTFlangeH_elem.SetAttribute("nf",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.nf.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("mf",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.mf.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("g1",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.g1.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("g2",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.g2.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.pitch.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.e1.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.e2.ToString());
						// The outside triple (thickness, width, length) is followed by the
						// matching inside triple. FlangeT below uses the same names in the same
						// order.
						StbJointShapeTFlangeH_elem.SetAttribute("outside_thickness",StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.outside_thickness.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("outside_width",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.outside_width.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("outside_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.outside_length.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("inside_thickness",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.inside_thickness.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("inside_width",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.inside_width.ToString());
						StbJointShapeTFlangeH_elem.SetAttribute("inside_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.inside_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// This is added only when app_name contains one of the two substrings
							// tested above. IndexOf returns -1 when a substring is absent, so 0 <=
							// means found anywhere, including at position 0. For any other
							// app_name the element simply lacks bolt_length.
							StbJointShapeTFlangeH_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeH.bolt_length.ToString());
						}
						// The flange element follows the shape element among the record's
						// children, because appends happen in code order.
						StbJointColumnShapeT_elem1.AppendChild(StbJointShapeTFlangeH_elem);
					}

					// <S柱継手・T形ウェブ（横長）>
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong != null)
					{
						// Web elements carry mw, nw, pitch_depth, pitch, e1, e2 and a single plate
						// triple, instead of the flange's zigzag flag and outside/inside plate
						// pairs.
						XmlElement StbJointShapeTWebHLong_elem = doc.CreateElement("StbJointShapeTWebHLong");
						StbJointShapeTWebHLong_elem.SetAttribute("mw",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.mw.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("nw",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.nw.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("pitch_depth",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.pitch_depth.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.pitch.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.e1.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.e2.ToString());
						// plate_thickness, plate_width and plate_length describe the one plate of
						// this web element and are written in that order.
						StbJointShapeTWebHLong_elem.SetAttribute("plate_thickness",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.plate_thickness.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("plate_width",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.plate_width.ToString());
						StbJointShapeTWebHLong_elem.SetAttribute("plate_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// The same app_name rule as the flange applies: without a matching
							// substring, this web element has no bolt_length.
							StbJointShapeTWebHLong_elem.SetAttribute("bolt_length",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHLong.bolt_length.ToString());
						}
						// WebHLong is appended after FlangeH, or directly after the shape element
						// when FlangeH is null.
						StbJointColumnShapeT_elem1.AppendChild(StbJointShapeTWebHLong_elem);
					}

					// <S柱継手・T形ウェブ（横短）>
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort != null)
					{
						// WebHShort is written with exactly the same attribute names and order as
						// WebHLong; only the element name and the source object differ.
						XmlElement StbJointShapeTWebHShort_elem = doc.CreateElement("StbJointShapeTWebHShort");
						StbJointShapeTWebHShort_elem.SetAttribute("mw",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.mw.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("nw",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.nw.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("pitch_depth",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.pitch_depth.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.pitch.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.e1.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.e2.ToString());
						// These plate values come from the WebHShort object, so they are
						// independent of the WebHLong plate written above.
						StbJointShapeTWebHShort_elem.SetAttribute("plate_thickness",StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.plate_thickness.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("plate_width",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.plate_width.ToString());
						StbJointShapeTWebHShort_elem.SetAttribute("plate_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// This bolt_length is gated by the same substring test; the check runs
							// again for each part element of each joint.
							StbJointShapeTWebHShort_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebHShort.bolt_length.ToString());
						}
						// Each of the six part checks is independent, so any mix of present and
						// null parts is allowed.
						StbJointColumnShapeT_elem1.AppendChild(StbJointShapeTWebHShort_elem);
					}

					// <S柱継手・T形フランジ（たて）>
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT != null)
					{
						// FlangeT uses the same attribute set as FlangeH, including the
						// lower-cased isZigzag and the gated bolt_length.
						XmlElement StbJointShapeTFlangeT_elem = doc.CreateElement("StbJointShapeTFlangeT");
						// The same True/False to true/false lowering as FlangeH keeps the two
						// flange elements consistent.
						StbJointShapeTFlangeT_elem.SetAttribute("isZigzag",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.isZigzag.ToString().ToLower());
						StbJointShapeTFlangeT_elem.SetAttribute("nf",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.nf.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("mf",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.mf.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("g1",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.g1.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("g2",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.g2.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.pitch.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.e1.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.e2.ToString());
						// This outside/inside triple belongs to FlangeT and is read only from that
						// object.
						StbJointShapeTFlangeT_elem.SetAttribute("outside_thickness",StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.outside_thickness.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("outside_width",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.outside_width.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("outside_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.outside_length.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("inside_thickness",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.inside_thickness.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("inside_width",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.inside_width.ToString());
						StbJointShapeTFlangeT_elem.SetAttribute("inside_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.inside_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// bolt_length follows the same app_name rule used for every other part
							// element here.
							StbJointShapeTFlangeT_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTFlangeT.bolt_length.ToString());
						}
						// FlangeT lands after the two horizontal web elements because of the
						// append order.
						StbJointColumnShapeT_elem1.AppendChild(StbJointShapeTFlangeT_elem);
					}

					// <S柱継手・T形ウェブ（たて）>
					if( StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT != null)
					{
						// WebT has the same attribute layout as the two horizontal web elements.
						XmlElement StbJointShapeTWebT_elem = doc.CreateElement("StbJointShapeTWebT");
						StbJointShapeTWebT_elem.SetAttribute("mw",					StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.mw.ToString());
						StbJointShapeTWebT_elem.SetAttribute("nw",					StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.nw.ToString());
						StbJointShapeTWebT_elem.SetAttribute("pitch_depth",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.pitch_depth.ToString());
						StbJointShapeTWebT_elem.SetAttribute("pitch",				StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.pitch.ToString());
						StbJointShapeTWebT_elem.SetAttribute("e1",					StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.e1.ToString());
						StbJointShapeTWebT_elem.SetAttribute("e2",					StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.e2.ToString());
						// The plate triple is written in thickness, width, length order, matching
						// the other web elements.
						StbJointShapeTWebT_elem.SetAttribute("plate_thickness",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.plate_thickness.ToString());
						StbJointShapeTWebT_elem.SetAttribute("plate_width",			StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.plate_width.ToString());
						StbJointShapeTWebT_elem.SetAttribute("plate_length",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// This is the last gated bolt_length for this record.
							StbJointShapeTWebT_elem.SetAttribute("bolt_length",		StbModel.StbJoints.StbJointColumnsShapeT[i].StbJointShapeTWebT.bolt_length.ToString());
						}
						// WebT is the final child of the record when present.
						StbJointColumnShapeT_elem1.AppendChild(StbJointShapeTWebT_elem);
					}

					// The record is attached to root_elem only after all its children are built.
					// It is attached even when every part object is null, leaving an element with
					// just id and any name and mark.
					root_elem.AppendChild(StbJointColumnShapeT_elem1);
				}

				// プログレスバーの表示処理
				this.P_Show(elmName + " 書き込み", 100);
			}

		}

		//============================================================
		//	StbJointColumnsShapeCross 書き込み
		//============================================================
		private void WriteStbJointColumnsShapeCross(XmlDocument doc, XmlElement root_elem)
		{
			// Set the shared caption before any progress is shown; it replaces whatever the
			// previous writer left in elmName.
			elmName = "Ｓ柱継手・＋形(StbJointColumnShapeCross)";

			// プログレスバーの表示処理
			this.P_Show(elmName + " 書き込み" ,0);

			// As in the T writer, only this list is tested, and StbJoints itself must be non-null.
			// A null or empty list appends nothing and leaves the progress bar at the 0% shown
			// above.
			if(null != StbModel.StbJoints.StbJointColumnsShapeCross && StbModel.StbJoints.StbJointColumnsShapeCross.Count>0)
			{
				// Progress uses the same truncated (i+1)/Count*100 formula. With Count = 4 it
				// reports 25, 50, 75 and 100.
				for(int i=0; i < StbModel.StbJoints.StbJointColumnsShapeCross.Count; i++ )
				{
					// プログレスバーの表示処理
					this.P_Show(elmName + " 書き込み" ,
						(int)((double)(i+1) / (double)StbModel.StbJoints.StbJointColumnsShapeCross.Count * 100.0));

					//  <軸組フレーム継手接合データ>
					XmlElement StbJointColumnShapeCross_elem1 = doc.CreateElement("StbJointColumnShapeCross");
					// The id attribute is always written first, as in the T writer.
					StbJointColumnShapeCross_elem1.SetAttribute("id", StbModel.StbJoints.StbJointColumnsShapeCross[i].id.ToString());
					// Only an exact empty string suppresses joint_name.
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].joint_name != "" )
					{
						StbJointColumnShapeCross_elem1.SetAttribute("joint_name", StbModel.StbJoints.StbJointColumnsShapeCross[i].joint_name);
					}
					// joint_mark is suppressed the same way.
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].joint_mark != "" )
					{
						StbJointColumnShapeCross_elem1.SetAttribute("joint_mark", StbModel.StbJoints.StbJointColumnsShapeCross[i].joint_mark);
					}

					// <S柱継手・＋形>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross != null )
					{
						// The shape element writes two offsets, offset_HY and then offset_HX,
						// where the T writer writes the single offset_T.
						XmlElement StbJointShapeCross_elem = doc.CreateElement("StbJointShapeCross");
						// The three designation strings are written even when empty, since no
						// check precedes them.
						StbJointShapeCross_elem.SetAttribute("strength_plate",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross.strength_plate);
						StbJointShapeCross_elem.SetAttribute("strength_bolt",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross.strength_bolt);
						StbJointShapeCross_elem.SetAttribute("name_bolt",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross.name_bolt);
						// offset_HY comes before offset_HX in the attribute list because it is set
						// first.
						StbJointShapeCross_elem.SetAttribute("offset_HY",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross.offset_HY.ToString());
						StbJointShapeCross_elem.SetAttribute("offset_HX",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross.offset_HX.ToString());
						// clearance is converted with plain ToString(), like the offsets.
						StbJointShapeCross_elem.SetAttribute("clearance",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCross.clearance.ToString());
						// Cross records place their children in this order: shape, XFlange,
						// XWebLong, XWebShort, YFlange, YWebLong, YWebShort.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCross_elem);
					}

					// <S柱継手・＋形Ｘフランジ>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange != null)
					{
						// The X flange element has the same attribute layout as the T writer's
						// flange elements.
						XmlElement StbJointShapeCrossXFlange_elem = doc.CreateElement("StbJointShapeCrossXFlange");
						// isZigzag is written as lower-case true or false when the member is a
						// bool.
						StbJointShapeCrossXFlange_elem.SetAttribute("isZigzag",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.isZigzag.ToString().ToLower());
						StbJointShapeCrossXFlange_elem.SetAttribute("nf",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.nf.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("mf",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.mf.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("g1",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.g1.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("g2",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.g2.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.pitch.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.e1.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.e2.ToString());
						// The outside triple is followed by the inside triple, each in thickness,
						// width, length order.
						StbJointShapeCrossXFlange_elem.SetAttribute("outside_thickness",StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.outside_thickness.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("outside_width",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.outside_width.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("outside_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.outside_length.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("inside_thickness",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.inside_thickness.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("inside_width",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.inside_width.ToString());
						StbJointShapeCrossXFlange_elem.SetAttribute("inside_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.inside_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// bolt_length appears only when app_name matches one of the two
							// substrings.
							StbJointShapeCrossXFlange_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXFlange.bolt_length.ToString());
						}
						// XFlange follows the shape element, or comes first if the shape part is
						// null.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCrossXFlange_elem);
					}

					// <S柱継手・＋形Ｘウェブ（長）>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong != null)
					{
						// The long X web element uses the web attribute layout: mw, nw,
						// pitch_depth, pitch, e1, e2 and one plate triple.
						XmlElement StbJointShapeCrossXWebLong_elem = doc.CreateElement("StbJointShapeCrossXWebLong");
						StbJointShapeCrossXWebLong_elem.SetAttribute("mw",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.mw.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("nw",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.nw.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("pitch_depth",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.pitch_depth.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.pitch.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.e1.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.e2.ToString());
						// Its plate values are read from XWebLong alone.
						StbJointShapeCrossXWebLong_elem.SetAttribute("plate_thickness",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.plate_thickness.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("plate_width",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.plate_width.ToString());
						StbJointShapeCrossXWebLong_elem.SetAttribute("plate_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// The same gate on app_name applies to this bolt_length.
							StbJointShapeCrossXWebLong_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebLong.bolt_length.ToString());
						}
						// XWebLong is appended after XFlange.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCrossXWebLong_elem);
					}

					// <S柱継手・＋形Ｘウェブ（短）>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort != null)
					{
						// The short X web element mirrors the long one's attributes exactly; only
						// its source object and element name differ.
						XmlElement StbJointShapeCrossXWebShort_elem = doc.CreateElement("StbJointShapeCrossXWebShort");
						StbJointShapeCrossXWebShort_elem.SetAttribute("mw",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.mw.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("nw",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.nw.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("pitch_depth",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.pitch_depth.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.pitch.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.e1.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.e2.ToString());
						// Its plate triple is independent of the long web's plate.
						StbJointShapeCrossXWebShort_elem.SetAttribute("plate_thickness",StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.plate_thickness.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("plate_width",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.plate_width.ToString());
						StbJointShapeCrossXWebShort_elem.SetAttribute("plate_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// bolt_length is again conditional on app_name.
							StbJointShapeCrossXWebShort_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossXWebShort.bolt_length.ToString());
						}
						// XWebShort closes the X-direction group of children.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCrossXWebShort_elem);
					}

					// <S柱継手・＋形Ｙフランジ>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange != null)
					{
						// The Y flange element repeats the X flange's attributes, read from the
						// YFlange object.
						XmlElement StbJointShapeCrossYFlange_elem = doc.CreateElement("StbJointShapeCrossYFlange");
						// The boolean is lowered the same way as in XFlange.
						StbJointShapeCrossYFlange_elem.SetAttribute("isZigzag",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.isZigzag.ToString().ToLower());
						StbJointShapeCrossYFlange_elem.SetAttribute("nf",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.nf.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("mf",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.mf.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("g1",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.g1.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("g2",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.g2.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("pitch",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.pitch.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("e1",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.e1.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("e2",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.e2.ToString());
						// The outside and inside triples are written in the same order as for
						// XFlange.
						StbJointShapeCrossYFlange_elem.SetAttribute("outside_thickness",StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.outside_thickness.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("outside_width",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.outside_width.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("outside_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.outside_length.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("inside_thickness",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.inside_thickness.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("inside_width",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.inside_width.ToString());
						StbJointShapeCrossYFlange_elem.SetAttribute("inside_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.inside_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// bolt_length is gated by the app_name substring test.
							StbJointShapeCrossYFlange_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYFlange.bolt_length.ToString());
						}
						// The Y-direction group starts here, after all X-direction children.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCrossYFlange_elem);
					}

					// <S柱継手・＋形Ｙウェブ（長）>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong != null)
					{
						// The long Y web element uses the same web attribute layout as the X webs.
						XmlElement StbJointShapeCrossYWebLong_elem = doc.CreateElement("StbJointShapeCrossYWebLong");
						StbJointShapeCrossYWebLong_elem.SetAttribute("mw",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.mw.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("nw",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.nw.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("pitch_depth",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.pitch_depth.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("pitch",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.pitch.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("e1",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.e1.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("e2",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.e2.ToString());
						// Its plate triple comes from YWebLong.
						StbJointShapeCrossYWebLong_elem.SetAttribute("plate_thickness",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.plate_thickness.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("plate_width",			StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.plate_width.ToString());
						StbJointShapeCrossYWebLong_elem.SetAttribute("plate_length",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// Its bolt_length is written only for a matching app_name.
							StbJointShapeCrossYWebLong_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebLong.bolt_length.ToString());
						}
						// YWebLong is appended after YFlange.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCrossYWebLong_elem);
					}

					// <S柱継手・＋形Ｙウェブ（短）>
					if( StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort != null)
					{
						// The short Y web element mirrors YWebLong attribute for attribute.
						XmlElement StbJointShapeCrossYWebShort_elem = doc.CreateElement("StbJointShapeCrossYWebShort");
						StbJointShapeCrossYWebShort_elem.SetAttribute("mw",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.mw.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("nw",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.nw.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("pitch_depth",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.pitch_depth.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("pitch",				StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.pitch.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("e1",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.e1.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("e2",					StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.e2.ToString());
						// Its plate values are read from YWebShort alone.
						StbJointShapeCrossYWebShort_elem.SetAttribute("plate_thickness",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.plate_thickness.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("plate_width",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.plate_width.ToString());
						StbJointShapeCrossYWebShort_elem.SetAttribute("plate_length",		StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.plate_length.ToString());
						// SIRBIM取り込みプログラムではデフォルト値がないのでエラーが発生する => SIRBIMタグの出力はBI専用のため
						if( 0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA") )
						{
							// The same conditional bolt_length applies as for all the other part
							// elements.
							StbJointShapeCrossYWebShort_elem.SetAttribute("bolt_length",	StbModel.StbJoints.StbJointColumnsShapeCross[i].StbJointShapeCrossYWebShort.bolt_length.ToString());
						}
						// YWebShort is the last possible child of a cross record.
						StbJointColumnShapeCross_elem1.AppendChild(StbJointShapeCrossYWebShort_elem);
					}

					// The cross record is attached to root_elem after its children, even if none
					// of its parts were present. Records keep the list's index order.
					root_elem.AppendChild(StbJointColumnShapeCross_elem1);
				}

				// プログレスバーの表示処理
				this.P_Show(elmName + " 書き込み", 100);
			}

		}

	}
