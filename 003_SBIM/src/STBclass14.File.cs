/*
 * Loads an ST-Bridge XML file into the object model held by this partial class, and saves that
 * model back to XML. ReadFile checks the file and its root element, resets unknownList and
 * compares the file's version attribute with the version field. It then calls the per-section
 * readers in a fixed order. WriteFile builds the root, StbCommon and StbModel elements and saves
 * them with the requested encoding. Both methods share elmName, which names the element being
 * processed and is added to read errors, and pb, the form whose gauge is added by pGaugeStart,
 * updated through pGauge and removed by pGaugeEnd in a finally block.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using System.Xml;

/// <summary>
/// バージョン 1.4 対応のST-Bridge読込・書込プログラム
/// </summary>
public partial class STBclass14
{
    /// <summary>
    /// バージョン（書き込み時は呼び出し側が設定する。読み込み後はファイルの値）
    /// </summary>
    public string version = "";

    /// <summary>
    /// ST-Bridge Commonクラス
    /// </summary>
    public StbCommonClass StbCommon;

    /// <summary>
    /// 読み込み中に認識できなかった属性・要素のメッセージ
    /// </summary>
    public List<string> unknownList;

    // 現在実行中の要素名（エラー発生時に伝えるため）
    string elmName = "";
    /// <summary>
    /// Both names refer to the single elmName field, so a reader that sets processState changes the
    /// element name that ReadFile's catch block appends to its error text.
    /// </summary>
    string processState { get => elmName; set => elmName = value; }

    // プログレスバーを表示するフォーム
    Form pb;

    /// <summary>
    /// コンストラクタ
    /// </summary>
    public STBclass14()
    {
        // With readUpLow true, element and attribute lookups match names only in their exact case;
        // the case-insensitive fallbacks in getElementsByTagName and getNodeAttributeString run
        // only when it is false.
        readUpLow = true;
        // Creating the common data, node list and model containers here gives a caller an empty
        // model it can fill and pass to WriteFile; StbJoints is not created and stays null.
        StbCommon = new StbCommonClass();
        StbCommon.StbReinforcement_Strength_List = new List<StbCommonClass.StbReinforcement_Strength>();
        StbModel = new StbModelClass();
        StbModel.StbNodes = new List<StbModelClass.StbNode>();
        StbModel.StbAxes = new StbModelClass.StbAxesClass();
        StbModel.StbStories = new StbModelClass.StbStoriesClass();
        StbModel.StbMembers = new StbModelClass.StbMembersClass();
        StbModel.StbSections = new StbModelClass.StbSectionsClass();
        unknownList = new List<string>();
    }

    /// <summary>
    /// ST-Bridgeファイルを読み込む
    /// </summary>
    /// <param name="stbFile">ST-Bridgeファイル</param>
    /// <param name="form">プログレスバーを出す場合はメインフォームを設定</param>
    /// <returns>読み込んだ結果。エラーありの場合は内容を含む。</returns>
    public string ReadFile(string stbFile, Form form = null)
    {
        // This check runs before the stopwatch and gauge start, so this return leaves the form
        // untouched and pGaugeEnd is not called.
        if (!File.Exists(stbFile))
        {
            return "ファイルが見つかりません。" + "\r\n\r\n" + stbFile;
        }
        Stopwatch stopwatch = Stopwatch.StartNew();
        try
        {
            // Every return after this point, including the non-ST_BRIDGE return and the catch
            // block, passes through the finally block, so the gauge is removed in each case.
            pGaugeStart(form);
            XmlDocument doc = new XmlDocument();
            // With no resolver, XmlDocument does not fetch external DTDs or entities that the file
            // refers to.
            doc.XmlResolver = null;
            // Cleared before Load so that a parse error reports only the exception code and
            // message, without an element name left over from an earlier call.
            elmName = "";
            doc.Load(stbFile);
            // The root name is upper-cased before the comparison, so st_bridge or St_Bridge is
            // accepted whatever readUpLow is set to.
            if (doc.DocumentElement.Name.ToUpper() != "ST_BRIDGE")
            {
                return "指定されたファイルは ST-Bridge のファイルではありません。" + "\r\n\r\n" + stbFile;
            }
            // Messages are cleared only after the root is confirmed, so a file rejected above
            // leaves the previous read's messages in place.
            unknownList = new List<string>();
            elmName = "ST_BRIDGEタグ(バージョン)";
            string readVer = getNodeAttributeString(doc.DocumentElement, "version");
            // version holds what the caller set, or the previous file's value; with the
            // constructor's empty default, any file with a non-empty version attribute differs
            // from it and adds this warning once.
            if (version != readVer)
            {
                msgToEvt("ST-Bridgeバージョン " + readVer + " には対応していないため一部の情報を読み込めない可能性があります。");
            }
            version = readVer;

            // StbCommon is read before StbModel is replaced; the new StbModelClass discards the
            // containers set by the constructor or by an earlier read.
            ReadStbCommon(doc);
            StbModel = new StbModelClass();
            StbModel.StbNodes = ReadList<StbModelClass.StbNode>(doc, "節点(StbNodes)", "StbNode");
            ReadStbAxes(doc);
            ReadStbStories(doc);

            // Members and sections get new empty containers just before their readers run, so data
            // from an earlier ReadFile on the same instance is not carried over.
            StbModel.StbMembers = new StbModelClass.StbMembersClass();
            ReadStbMembers(doc);

            StbModel.StbSections = new StbModelClass.StbSectionsClass();
            ReadStbSections(doc);
            // The deck slab, precast slab, wall, foundation and steel section readers run after
            // ReadStbSections and before the joints, in this fixed order.
            StbSecSlab_Deckリーダー(doc);
            Read_StbSecSlab_Precast(doc);
            StbXmlReadStbSecWall_RC(doc);
            readData_StbSecFoundation_RC(doc);
            ReadStbSections_StbSecSteel(doc);

            ReadStbJoints(doc);
        }
        catch (Exception e)
        {
            // HResult is formatted as a plain signed integer; when elmName is set, a further
            // paragraph names the tag whose reading threw.
            string str = "エラーコード： " + e.HResult.ToString("0") + "\r\n" + e.Message;
            if (elmName != "")
            {
                str = str + "\r\n\r\n" + elmName + "タグの読み込みでエラーが発生しました。";
            }
            return str;
        }
        finally
        {
            pGaugeEnd(stopwatch);
        }
        return "";
    }

    /// <summary>
    /// ST-Bridgeファイルを書き込む
    /// </summary>
    /// <param name="stbFile">ST-Bridgeファイル</param>
    /// <param name="form">プログレスバーを出す場合はメインフォームを設定</param>
    /// <param name="encoding">エンコーディング</param>
    /// <returns>書き込んだ結果。エラーありの場合は内容を含む。</returns>
    public string WriteFile(string stbFile, Form form = null, string encoding = "Shift_JIS")
    {
        // The stopwatch starts before the gauge, so pGaugeEnd's one-second minimum counts the
        // whole write.
        Stopwatch stopwatch = Stopwatch.StartNew();
        try
        {
            pGaugeStart(form);
            // Any existing file at the path is deleted before the new document is built.
            if (File.Exists(stbFile))
            {
                File.Delete(stbFile);
            }
            XmlDocument doc = new XmlDocument();
            elmName = "";
            // When saving to a path, XmlDocument.Save uses the encoding named in this declaration,
            // so the default produces Shift_JIS output.
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", encoding, null));
            elmName = "ST_BRIDGEタグ(バージョン)";
            XmlElement root = doc.CreateElement("ST_BRIDGE");
            root.SetAttribute("version", version);
            doc.AppendChild(root);

            elmName = "共通(StbCommon)";
            root.AppendChild(WriteObject(doc, "StbCommon", StbCommon));

            XmlElement model = doc.CreateElement("StbModel");
            WriteList(doc, model, "節点(StbNodes)", "StbNodes", StbModel.StbNodes);
            WriteStbAxes(doc, model);
            WriteStbStories(doc, model);
            // Members and sections are skipped when null, so such a model writes an StbModel
            // element that holds only nodes, axes and stories.
            if (StbModel.StbMembers != null)
            {
                XmlElement members = doc.CreateElement("StbMembers");
                WriteStbMembers(doc, members);
                model.AppendChild(members);
            }
            if (StbModel.StbSections != null)
            {
                XmlElement sections = doc.CreateElement("StbSections");
                WriteStbSections(doc, sections);
                model.AppendChild(sections);
            }
            // StbModel is attached to the root only after all its children are added, and nothing
            // is saved if any step above throws.
            root.AppendChild(model);
            doc.Save(stbFile);
        }
        catch (Exception e)
        {
            // Unlike ReadFile, the write error text does not include elmName.
            return "エラーコード： " + e.HResult.ToString("0") + "\r\n" + e.Message;
        }
        finally
        {
            pGaugeEnd(stopwatch);
        }
        return "";
    }

    // プログレスバー表示（フォームに "Gauge" を追加し、終了時に外す）
    private void pGaugeStart(Form form)
    {
        // pb is set even when no gauge is added, so pGauge and pGaugeEnd still act on this form.
        pb = form;
        // An existing Gauge control makes this return early, so repeated calls do not stack bars.
        if (pb == null || pb.Controls.Find("Gauge", false).Length != 0) { return; }
        // Width is 300 or the client width less 10, whichever is smaller: an 800×600 client area
        // gives width 300, Left 250 and Top 290, and a client area 200 wide gives width 190 and
        // Left 5.
        ProgressBar gauge = new ProgressBar { Name = "Gauge", Width = Math.Min(300, pb.ClientSize.Width - 10), Height = 20 };
        gauge.Left = (pb.ClientSize.Width - gauge.Width) / 2;
        gauge.Top = (pb.ClientSize.Height - gauge.Height) / 2;
        pb.Controls.Add(gauge);
        gauge.BringToFront();
        // DoEvents lets the form paint the new bar while the read or write keeps the UI thread
        // busy.
        Application.DoEvents();
    }

    private void pGauge(string msg, int count)
    {
        if (pb == null) { return; }
        Control[] ctrl = pb.Controls.Find("Gauge", false);
        if (ctrl.Length == 0) { return; }
        ((ProgressBar)ctrl[0]).Value = Math.Max(0, Math.Min(100, count));
        // msg replaces the form's title text.
        pb.Text = msg;
        Application.DoEvents();
    }

    // フォームは最低1秒表示してから外す
    private void pGaugeEnd(Stopwatch stopwatch)
    {
        if (pb == null) { return; }
        // Messages keep being processed until more than 1000 ms have passed since the stopwatch
        // started: a 300 ms read waits about 700 ms more, and a 2 s read does not wait. With no
        // form, pb is null and there is no wait.
        while (stopwatch.ElapsedMilliseconds <= 1000)
        {
            Application.DoEvents();
        }
        Control[] ctrl = pb.Controls.Find("Gauge", false);
        if (ctrl.Length != 0) { pb.Controls.Remove(ctrl[0]); }
        // Clearing pb stops later pGauge calls from touching this form until pGaugeStart runs
        // again.
        pb = null;
    }

    // 認識できない属性・要素のメッセージ（重複は加えない）
    private void msgToEvt(string msg)
    {
        // The duplicate check compares whole messages exactly, so the same text reported for many
        // elements appears once.
        if (!unknownList.Contains(msg)) { unknownList.Add(msg); }
    }

    /// <summary>
    /// XMLドキュメントから要素を取得（readUpLow が false のときは大文字／小文字を無視して）
    /// </summary>
    private XmlNodeList getElementsByTagName(XmlDocument xmlDoc, string tagName)
    {
        // GetElementsByTagName searches the whole document, in document order, for the name in its
        // exact case.
        XmlNodeList retList = xmlDoc.GetElementsByTagName(tagName);
        if (!readUpLow && retList.Count == 0)
        {
            // The fallback scans every element, stops at the first whose name matches when case is
            // ignored, and queries again with that exact spelling. Asked for StbNode in a file
            // that uses stbnode, it returns all stbnode elements, but not elements written in a
            // third spelling.
            foreach (XmlNode node in xmlDoc.DocumentElement.SelectNodes("//*"))
            {
                if (string.Equals(node.Name, tagName, StringComparison.OrdinalIgnoreCase))
                {
                    return xmlDoc.GetElementsByTagName(node.Name);
                }
            }
        }
        return retList;
    }

    /// <summary>
    /// ノードの属性（readUpLow が false のときは大文字／小文字を無視して）を返す。無い場合は ""
    /// </summary>
    private string getNodeAttributeString(XmlNode node, string attribute)
    {
        // Attributes is null for nodes that are not elements, and the null-conditional operator
        // makes such a node yield an empty string.
        XmlNode att = node.Attributes?.GetNamedItem(attribute);
        if (att == null && !readUpLow && node.Attributes != null)
        {
            foreach (XmlAttribute a in node.Attributes)
            {
                if (string.Equals(a.Name, attribute, StringComparison.OrdinalIgnoreCase)) { att = a; break; }
            }
        }
        return att == null ? "" : att.Value;
    }

    // 数値でない・無い場合は 0
    private int getNodeAttributeInt(XmlNode node, string attribute)
    {
        // TryParse's result is ignored because a failed parse leaves 0; "12.5", "" and an absent
        // attribute all give 0. Parsing follows the current culture.
        int.TryParse(getNodeAttributeString(node, attribute), out int ival);
        return ival;
    }

    private double getNodeAttributeDouble(XmlNode node, string attribute)
    {
        // As with the int helper, an absent or unparsable value reads as 0.
        double.TryParse(getNodeAttributeString(node, attribute), out double dval);
        return dval;
    }

    // "true" / "false"（大文字／小文字を問わない）以外は defval
    private bool getNodeAttributeBoolean(XmlNode node, string attribute, bool defval = false)
    {
        // Upper-casing makes "True" and "TRUE" both true and "false" in any case false; anything
        // else, including an absent attribute, gives defval, so "yes" with defval true returns
        // true.
        string val = getNodeAttributeString(node, attribute).ToUpper();
        return val == "TRUE" || (val != "FALSE" && defval);
    }

    // 各ファイルが呼ぶ補助名
    private void 進捗報告(string msg, int count) => pGauge(msg, count);
    /// <summary>
    /// Each progress alias forwards to pGauge, so it shares that method's clamping and title
    /// update.
    /// </summary>
    private void Readhanei(string msg, int count) => pGauge(msg, count);
    private void StbXmlReadStatus(string msg, int count) => pGauge(msg, count);
    private void UpdateProgress(string msg, int count) => pGauge(msg, count);
    private void BarProgressText(string msg, int count) => pGauge(msg, count);
    /// <summary>
    /// All three node-list aliases go through getElementsByTagName and its readUpLow fallback.
    /// </summary>
    private XmlNodeList 配列取得(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    private XmlNodeList xmlReadChileds(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    private XmlNodeList GetNodes(XmlDocument doc, string tagName) => getElementsByTagName(doc, tagName);
    /// <summary>
    /// The string, int and double attribute aliases below map onto the typed helpers and keep their
    /// empty or zero defaults.
    /// </summary>
    private string XmlAttStr(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string xmlReadAttributeString(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string GetAttribute_STR(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private string GetAttribute(XmlNode node, string attribute) => getNodeAttributeString(node, attribute);
    private int XmlAttInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int xmlReadAttributeInt(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private int GetAttribute_INT(XmlNode node, string attribute) => getNodeAttributeInt(node, attribute);
    private double XmlAttDbl(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double xmlReadAttributeDouble(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetAttribute_DBL(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    private double GetAttributeDouble(XmlNode node, string attribute) => getNodeAttributeDouble(node, attribute);
    /// <summary>
    /// Each message alias adds to unknownList through msgToEvt, including its duplicate check.
    /// </summary>
    private void エラー報告(string msg) => msgToEvt(msg);
    private void Disp認識できない属性(string msg) => msgToEvt(msg);
    private void AddMessage(string msg) => msgToEvt(msg);
    private void recognitionResult(string msg) => msgToEvt(msg);
    private void WriteMessage(string msg) => msgToEvt(msg);
}
