/*
 * Gives many extra names to a small set of helpers of the partial class, each forwarding its
 * arguments unchanged: label properties to elmName, progress calls to pGauge, node lookups to
 * getElementsByTagName, attribute reads to the getNodeAttribute helpers and reports to
 * add_Unknown. Because every label alias reads and writes the same elmName, a label set under any
 * name is what the other names see, along with the progress and report text built from elmName. It
 * also declares progress gauge fields and a few reader entry points that chain existing readers or
 * report elements the model has nowhere to store.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

/// <summary>
/// 各ファイルが呼ぶ補助名を STBclass20.cs / STBclass20.ReadJointsCrossExtensionsWriteFile.cs / STBclass20.ModelWriteExtensionsGauge.cs の補助処理に結び付ける
/// </summary>
public partial class STBclass20
{
    // 処理中の要素名（エラー時に elmName として伝える）
    private string desTag { get => elmName; set => elmName = value; }
    /// <summary>
    /// Each alias here has no storage of its own; setting one overwrites the single shared label
    /// that every other alias then returns.
    /// </summary>
    private string elementname { get => elmName; set => elmName = value; }
    private string label_XMLElement { get => elmName; set => elmName = value; }
    private string readTargetName { get => elmName; set => elmName = value; }
    private string sec_name { get => elmName; set => elmName = value; }
    private string strTagName { get => elmName; set => elmName = value; }
    // 進捗ゲージ（ReadFile / WriteFile が設定するフォーム）
    private string gaugeText;
    /// <summary>
    /// Plain fields with no logic attached: the integers start at 0 and useGaugePosition starts
    /// false until something sets them.
    /// </summary>
    private int gaugeValue, gaugePumpedValue, gaugeLeft, gaugeTop, gaugeHeight, gaugeWidth;
    private bool useGaugePosition;
    // 進捗表示
    private void SetProgress(string msg, int count) => pGauge(msg, count);
    /// <summary>
    /// Each progress alias passes the message and count to pGauge untouched, so the count keeps the
    /// caller's scale; readUnsupported below passes 0 and 100.
    /// </summary>
    private void _ShowProgress(string msg, int count) => pGauge(msg, count);
    private void DspProgress(string msg, int count) => pGauge(msg, count);
    private void ProgressBarStep(string msg, int count) => pGauge(msg, count);
    private void ReadStatus_Progress(string msg, int count) => pGauge(msg, count);
    private void Stb_ReadProgressBar_Show(string msg, int count) => pGauge(msg, count);
    private void progress(string msg, int count) => pGauge(msg, count);
    private void ProgressMessage(string msg, int count) => pGauge(msg, count);
    private void ReportProgress(string msg, int count) => pGauge(msg, count);
    private void start_Progress(string msg, int count) => pGauge(msg, count);
    private void ProgressSet(string msg, int count) => pGauge(msg, count);
    private void update_pgrs(string msg, int count) => pGauge(msg, count);
    private void SetProgressBar(string msg, int count) => pGauge(msg, count);
    private void status_writing(string msg, int count) => pGauge(msg, count);
    private void GageSet(string msg, int count) => pGauge(msg, count);
    private void STBWriteProgress(string msg, int count) => pGauge(msg, count);
    private void progressShow(string msg, int count) => pGauge(msg, count);
    private void ShowProgress(string msg, int count) => pGauge(msg, count);
    private void ProgressPer(string msg, int count) => pGauge(msg, count);
    private void SetProgressBarOperation(string msg, int count) => pGauge(msg, count);
    private void P_Show(string msg, int count) => pGauge(msg, count);
    private void print_progress(string msg, int count) => pGauge(msg, count);
    /// <summary>
    /// None of these names adds behaviour, so a change to pGauge changes every alias at once.
    /// </summary>
    private void mSetProsessbarValue(string msg, int count) => pGauge(msg, count);
    // 要素リスト
    private XmlNodeList mGetXmlNodeList(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    /// <summary>
    /// The node-list aliases return exactly what getElementsByTagName gives for the tag and add no
    /// filtering of their own.
    /// </summary>
    private XmlNodeList stbNodeList(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    private XmlNodeList GetNodes(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    private XmlNodeList SelectStbNodeList(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    private XmlNodeList getNodeList(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    // 属性の取得
    private string mGetAttributeSTR(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    /// <summary>
    /// String aliases take no default; behaviour for a missing attribute is that of
    /// getNodeAttributeString.
    /// </summary>
    private string att(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string funcGetStr(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string GetAttributeString(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string ValueString(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string GetValue_String(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string GetNodeAttributeStr(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string Stb_GetStringAttribute(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string stratt(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string getAttributeString(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string AttrText(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string getAtt_str(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string GetString(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string StbNodeAttributeToString(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private int mGetAttributeINT(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    /// <summary>
    /// attId and GetAttributeID go through the same integer helper as the plain int aliases, so an
    /// id gets no extra checking.
    /// </summary>
    private int attId(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int funcGetInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int GetAttributeInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int ValueInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int GetValue_Int(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int intatt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int getAttributeInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int AttrInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int getAtt_int(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int GetInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int GetAttributeID(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private double mGetAttributeDBL(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    /// <summary>
    /// GetAttributeNum returns a double like the other aliases in this group, not an int.
    /// </summary>
    private double attd(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetDouble(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetAttributeDouble(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetValue_Double(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetNodeAttributeDbl(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double Stb_GetDoubleAttribute(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double dblatt(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double getAttributeDouble(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double AttrDouble(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double getAtt_double(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double SelectStbNodeDoubleAttribute(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetAttributeNum(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    /// <summary>
    /// Unlike the other attribute aliases, the boolean ones require a defval argument and hand it
    /// on unchanged to getNodeAttributeBoolean.
    /// </summary>
    private bool GetBool(XmlNode node, string attribute, bool defval) => getNodeAttributeBoolean(node, attribute, defval);
    private bool funcGetBool(XmlNode node, string attribute, bool defval) => getNodeAttributeBoolean(node, attribute, defval);
    private bool GetAttributeBool(XmlNode node, string attribute, bool defval) => getNodeAttributeBoolean(node, attribute, defval);
    private bool GetValue_Boolean(XmlNode node, string attribute, bool defval) => getNodeAttributeBoolean(node, attribute, defval);
    private bool getAtt_bool(XmlNode node, string attribute, bool defval) => getNodeAttributeBoolean(node, attribute, defval);
    private bool SelectStbNodeBoolAttribute(XmlNode node, string attribute, bool defval) => getNodeAttributeBoolean(node, attribute, defval);
    // 認識できない属性・要素の報告
    private void mKaijikuyomikomierror(string str) => add_Unknown(str);
    /// <summary>
    /// Every report alias passes its text to add_Unknown unchanged, so warnings, errors and
    /// unknown-element notices all go to the same collector.
    /// </summary>
    private void Warning(string str) => add_Unknown(str);
    private void AddErrorMessage(string str) => add_Unknown(str);
    private void AddError(string str) => add_Unknown(str);
    private void AddErr(string str) => add_Unknown(str);
    private void Stb_ReadErrAdd(string str) => add_Unknown(str);
    private void outputMessage(string str) => add_Unknown(str);
    private void UnknownMessage(string str) => add_Unknown(str);
    private void AttributeNGmsg(string str) => add_Unknown(str);
    private void AddWarning(string str) => add_Unknown(str);
    // 読み込みの振り分け
    private void StbModel_StbAxes_StbStories(XmlDocument doc) { mJikugumiyomikomi(doc); mKaijikuyomikomi(doc); }
    /// <summary>
    /// The four joint readers run one after another in the order written, each given the same
    /// document.
    /// </summary>
    private void StbModel_StbJoints(XmlDocument doc) { ReadStbJointBeamsShapeH(doc); ReadStbJointColumnsShapeH(doc); ReadStbJointColumnsShapeT(doc); StbJointColumnSizeCross_Read(doc); }
    /// <summary>
    /// These five entry points store nothing in the model; each only checks whether its tag occurs
    /// and reports it.
    /// </summary>
    private void StbSec_StbSecPost_S(XmlDocument doc) => readUnsupported(doc, "S間柱断面(StbSecPost_S)", "StbSecPost_S");
    private void StbSec_StbSecStripFooting_RC(XmlDocument doc) => readUnsupported(doc, "RC布基礎断面(StbSecStripFooting_RC)", "StbSecStripFooting_RC");
    private void StbExtensions_StbAxisLines(XmlDocument doc) => readUnsupported(doc, "通り芯線(StbAxisLines)", "StbAxisLines");
    private void StbExtensions_StbMemberLaterals(XmlDocument doc) => readUnsupported(doc, "横補剛材(StbMemberLaterals)", "StbMemberLaterals");
    private void StbExtensions_StbSecondaryStructureMembers(XmlDocument doc) => readUnsupported(doc, "二次部材(StbSecondaryStructureMembers)", "StbSecondaryStructureMembers");

    /// <summary>
    /// 2.0.1 のモデルに格納先のない要素：ファイルにあれば認識できない要素として報告する
    /// </summary>
    private void readUnsupported(XmlDocument doc, string label, string tagName)
    {
        // The label is stored first so the gauge text and the report both carry it.
        elmName = label;
        pGauge(elmName + " 読み込み", 0);
        // Any count above zero gives the same single report: one element or fifty both produce one
        // message naming the tag in brackets.
        if (getElementsByTagName(doc, tagName).Count > 0)
        {
            add_Unknown(elmName + "は読み込めません。認識できない要素があります。[" + tagName + "]");
        }
        // The gauge goes straight from 0 to 100, since no items are read one by one.
        pGauge(elmName + " 読み込み", 100);
    }
}
