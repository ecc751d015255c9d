/*
 * Loads an ST-Bridge XML file into three in-memory trees held as public fields: common data, the
 * structural model and extensions. ReadFile checks that the file exists and that the root element
 * is ST_BRIDGE, records a version mismatch in unknownList as a warning, then calls the per-element
 * readers in a fixed order: common data, axes and stories, members, sections, joints, then
 * extensions. The member, section and joint containers are replaced just before their readers run.
 * Any exception becomes a returned message, with elmName appended when it is set, and the
 * attribute and element helpers can fall back to case-insensitive matching.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;

/// <summary>
/// バージョン 2.0.1 対応のST-Bridge読込プログラム
/// </summary>
public partial class STBclass20
{
    /// <summary>
    /// バージョン
    /// </summary>
    public string version = "2.0.1";

    /// <summary>
    /// 要素解析にあたり、XML要素の大文字／小文字の違いを無視して読み込む  true：無視OFF	false：無視ON,デフォルトはOFF
    /// </summary>
    public bool ReadUpLow = true;


    /// <summary>
    /// 現在実行中の要素名（エラー発生時に伝えるため）
    /// </summary>
    private string elmName = "";


    /// <summary>
    /// 読み込み中に認識できなかったXML要素名リスト
    /// </summary>
    public List<string> unknownList;


    /// <summary>
    /// ST-Bridge Commonクラス
    /// </summary>
    public StbCommonClass StbCommon;
    /// <summary>
    /// ST-Bridge Modelクラス
    /// </summary>
    public StbModelClass StbModel;
    /// <summary>
    /// ST-Bridge Extensionクラス
    /// </summary>
    public StbExtensionsClass StbExtensions;


    /// <summary>
    /// プログレスバーを表示するフォーム
    /// </summary>
    private Form pb;
    private int pbMax;
    private int pbValue;
    private bool pbShown;
    private int pbStart;
    private int pbEnd;
    private int pbStep;
    private int pbLast;
    private string pbText = "";


    /// <summary>
    /// コンストラクタ
    /// </summary>
    public STBclass20()
    {
        // The common lists and the node, axis and story lists all start empty, so reading only
        // axes and stories, or nothing at all, leaves empty collections rather than null; the
        // lists inside StbMembers and StbSections are not set here.
        StbCommon = new StbCommonClass();
        // A new random GUID is generated for each instance.
        StbCommon.guid = Guid.NewGuid().ToString();
        StbCommon.project_name = "";
        StbCommon.app_name = "";
        StbCommon.strength_concrete = "";
        StbCommon.StbReinforcementStrengthList = new StbCommonClass.StbReinforcementStrengthListClass();
        StbCommon.StbReinforcementStrengthList.StbReinforcementStrength = new List<StbCommonClass.StbReinforcementStrengthListClass.StbReinforcementStrengthClass>();
        StbCommon.StbApplyConditionsList = new StbCommonClass.StbApplyConditionsListClass();
        StbCommon.StbApplyConditionsList.StbColumn_RC_RebarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbColumn_RC_RebarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbColumn_RC_BarSpacingApply = new List<StbCommonClass.StbApplyConditionsListClass.StbColumn_RC_BarSpacingApplyClass>();
        StbCommon.StbApplyConditionsList.StbColumn_SRC_RebarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbColumn_SRC_RebarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbColumn_SRC_BarSpacingApply = new List<StbCommonClass.StbApplyConditionsListClass.StbColumn_SRC_BarSpacingApplyClass>();
        StbCommon.StbApplyConditionsList.StbBeam_RC_RebarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_RebarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbBeam_RC_BarWebApply = new List<StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_BarWebApplyClass>();
        StbCommon.StbApplyConditionsList.StbBeam_RC_BarSpacingApply = new List<StbCommonClass.StbApplyConditionsListClass.StbBeam_RC_BarSpacingApplyClass>();
        StbCommon.StbApplyConditionsList.StbBeam_SRC_RebarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_RebarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbBeam_SRC_BarWebApply = new List<StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_BarWebApplyClass>();
        StbCommon.StbApplyConditionsList.StbBeam_SRC_BarSpacingApply = new List<StbCommonClass.StbApplyConditionsListClass.StbBeam_SRC_BarSpacingApplyClass>();
        StbCommon.StbApplyConditionsList.StbSlab_RC_BarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbSlab_RC_BarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbWall_RC_BarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbWall_RC_BarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbFoundation_RC_BarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbFoundation_RC_BarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbPile_RC_BarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbPile_RC_BarPositionApplyClass>();
        StbCommon.StbApplyConditionsList.StbParapet_RC_BarPositionApply = new List<StbCommonClass.StbApplyConditionsListClass.StbParapet_RC_BarPositionApplyClass>();

        StbModel = new StbModelClass();
        StbModel.StbNodes = new StbModelClass.StbNodesClass();
        StbModel.StbNodes.StbNode = new List<StbModelClass.StbNodesClass.StbNodeClass>();
        StbModel.StbAxes = new StbModelClass.StbAxesClass();
        StbModel.StbAxes.StbParallelAxes = new List<StbModelClass.StbAxesClass.StbParallelAxesClass>();
        StbModel.StbAxes.StbArcAxes = new List<StbModelClass.StbAxesClass.StbArcAxesClass>();
        StbModel.StbAxes.StbRadialAxes = new List<StbModelClass.StbAxesClass.StbRadialAxesClass>();
        StbModel.StbAxes.StbDrawingAxes = new List<StbModelClass.StbAxesClass.StbDrawingAxesClass>();
        StbModel.StbStories = new StbModelClass.StbStoriesClass();
        StbModel.StbStories.StbStory = new List<StbModelClass.StbStoriesClass.StbStoryClass>();
        StbModel.StbMembers = new StbModelClass.StbMembersClass();
        StbModel.StbSections = new StbModelClass.StbSectionsClass();

        StbExtensions = new StbExtensionsClass();

        // No progress form is attached until ReadFile is given one.
        pb = null;
        pbShown = false;
        unknownList = new List<string>();
    }


    /// <summary>
    /// ST-Bridgeファイルを読み込む
    /// </summary>
    /// <param name="stbFile">ST-Bridgeファイル(照査結果の場合は単一ファイル)</param>
    /// <param name="form">プログレスバーを出す場合はメインフォームを設定</param>
    /// <returns>読み込んだ結果。エラーありの場合は内容を含む。</returns>
    public string ReadFile(string stbFile, Form form = null)
    {
        // An empty string means success; every non-empty return is a message meant for the user.
        string str = "";
        Stopwatch stopwatch = new Stopwatch();

        // A missing file returns before the try block, so no progress form is started and the
        // finally wait does not run.
        if (!File.Exists(stbFile))
        {
            str = "ファイルが見つかりません。" + "\r\n\r\n" + stbFile;
            return str;
        }


        try
        {
            // pb is reset on every call so a form passed to an earlier ReadFile is not reused when
            // this call passes none.
            pb = null;
            if (form != null)
            {
                pb = form;
                // The stopwatch runs only when a form is given, and the finally block waits on it
                // for that case alone.
                stopwatch.Start();

                pGaugeStart();
                pGauge("" + Path.GetFileName(stbFile) + " 読み込み中", 0);
            }



            XmlDocument doc = new XmlDocument();
            // With no resolver, external DTDs and entities referenced by the file are not fetched.
            doc.XmlResolver = null;
            elmName = "";
            // A load or parse failure throws into the catch block while elmName is still empty, so
            // the message carries only the error code and text.
            doc.Load(stbFile);
            // The root name is upper-cased before comparing regardless of ReadUpLow, so
            // "st_bridge" or "St_Bridge" is accepted; this early return still passes through
            // finally.
            if (doc.DocumentElement.Name.ToUpper() != "ST_BRIDGE")
            {
                str = "指定されたファイルは ST-Bridge のファイルではありません。" + "\r\n\r\n" + stbFile;
                return str;
            }

            // Cleared per read so messages from an earlier file on the same instance do not carry
            // over.
            unknownList = new List<string>();

            elmName = "ST_BRIDGEタグ(バージョン)";
            string readVer = getAttribute(doc.DocumentElement, "version");
            // A mismatch is only a warning: reading continues with the same readers.
            if (version != readVer)
            {
                add_Unknown("ST-Bridgeバージョン " + readVer + " には対応していないため一部の情報を読み込めない可能性があります。" +
                    "\r\n(本システムはST-Bridgeバージョン " + version + " に対応しています)");
                add_Unknown("");
            }
            // The field takes the file's version, so the instance now compares later files against
            // it. Example: reading a "2.0.2" file warns and sets version to "2.0.2"; a later
            // "2.0.1" file on the same instance then warns too. A file with no version attribute
            // sets it to "".
            version = readVer;


            // Common data and the axes and stories are read before members, sections and joints.
            ReadStbCommon(doc);
            StbModel_StbAxes_StbStories(doc);


            // A fresh members container is set before the member readers run, so members from an
            // earlier call on this instance are dropped.
            StbModel.StbMembers = new StbModelClass.StbMembersClass();

            mSetsutenyomikomi(doc);
            ReadColumns(doc);
            ReadPosts(doc);
            ReadGirders(doc);
            ReadBeams(doc);
            ReadBraces(doc);
            ReadStbSlabs(doc);
            ReadStbWalls(doc);
            ReadStbStripFootings(doc);
            ReadStbFootings(doc);
            StbRead_Piles(doc);
            StbRead_FoundationColumns(doc);
            StbRead_Parapets(doc);
            StbRead_Opens(doc);

            // Sections get the same fresh container before their readers run, discarding sections
            // from an earlier call.
            StbModel.StbSections = new StbModelClass.StbSectionsClass();

            S柱断面(doc);
            ReadStbSecColumn_RC(doc);
            ReadStbSecColumn_SRC(doc);
            ReadStbSecColumn_CFT(doc);
            StbSec_StbSecPost_S(doc);
            ReadStbSecBeam_S(doc);
            ReadStbSecBeam_RC(doc);
            ReadStRcBeam(doc);
            Read_StbSecSlab_RC(doc);
            SlabDeck(doc);
            ReadSlabPrecast(doc);
            ReadStbSecWall_RC(doc);
            StbSec_StbSecStripFooting_RC(doc);
            readStbSecFoundation_RC(doc);
            StbSecBrace_Read(doc);
            ReadStbSecPile_RC(doc);
            ReadStbSecPile_S(doc);
            ReadXml_SecPileProduct(doc);
            ReadStbSecParapet_RC(doc);
            ReadStbSecOpen_RC(doc);
            ReadSecSteel(doc);


            // The joints container is not created in the constructor; it is set only when a
            // ReadFile call reaches this point.
            StbModel.StbJoints = new StbModelClass.StbJointsClass();

            StbModel_StbJoints(doc);

            // Extensions are read last, after the model is complete.
            StbExtensions_Read(doc);
            StbExtensions_StbAxisLines(doc);
            StbExtensions_StbMemberLaterals(doc);
            StbExtensions_StbSecondaryStructureMembers(doc);
        }
        catch (Exception e)
        {
            // The HResult is written as a plain integer. If the failure comes after the version
            // step and elmName has not been changed since, the message names "ST_BRIDGEタグ(バージョン)".
            str = "エラーコード： " + e.HResult.ToString("0") + "\r\n" + e.Message;
            if (elmName != "")
            {
                str = str + "\r\n\r\n" + elmName + "タグの読み込みでエラーが発生しました。";
            }

            return str;
        }
        finally
        {
            // This runs on a normal finish, an error, and the early return for a non-ST_BRIDGE
            // file. It pumps messages until at least 1000 ms have passed since the stopwatch
            // started, so the progress form stays up for about a second even on fast reads.
            // pGaugeEnd runs only after that wait.
            if (form != null)
            {
                do
                {
                    Application.DoEvents();
                } while (stopwatch.ElapsedMilliseconds <= 1000);
                stopwatch.Stop();

                pGaugeEnd();
            }
        }

        // Reached only after every reader has finished without an exception, so str is still "".
        return str;
    }

    /// <summary>
    /// ST-Bridgeファイルから通り芯と階だけを読み込む
    /// </summary>
    /// <param name="stbFile">ST-Bridgeファイル</param>
    /// <returns>読み込んだ結果。エラーありの場合は内容を含む。</returns>
    public string ReadFile_Story(string stbFile)
    {
        // Unlike ReadFile there is no try/catch or progress form, so exceptions from Load or the
        // readers propagate to the caller.
        string str = "";

        if (!File.Exists(stbFile))
        {
            str = "ファイルが見つかりません。" + "\r\n\r\n" + stbFile;
            return str;
        }

        XmlDocument doc = new XmlDocument();
        doc.XmlResolver = null;
        elmName = "";
        doc.Load(stbFile);
        if (doc.DocumentElement.Name.ToUpper() != "ST_BRIDGE")
        {
            str = "指定されたファイルは ST-Bridge のファイルではありません。" + "\r\n\r\n" + stbFile;
            return str;
        }

        // The unknown list is reset here as well, but the version field is not overwritten after
        // the check, unlike ReadFile.
        unknownList = new List<string>();

        elmName = "ST_BRIDGEタグ(バージョン)";
        string readVer = getAttribute(doc.DocumentElement, "version");
        if (version != readVer)
        {
            add_Unknown("ST-Bridgeバージョン " + readVer + " には対応していないため一部の情報を読み込めない可能性があります。" +
                "\r\n(本システムはST-Bridgeバージョン " + version + " に対応しています)");
            add_Unknown("");
        }

        // Only axes and stories are read; members, sections, joints and common data keep whatever
        // they already held.
        StbModel_StbAxes_StbStories(doc);

        return str;
    }

    /// <summary>
    /// エレメントの属性（大文字／小文字を無視して）を返す
    /// </summary>
    /// <param name="elm">読込対象のエレメント</param>
    /// <param name="attribute">属性名</param>
    /// <returns>属性値（無い場合は"" ）</returns>
    private string getAttribute(XmlElement elm, string attribute)
    {
        // When ReadUpLow is true (the default) only the exact-case name is tried. Otherwise it
        // tries upper case, lower case, then a scan comparing upper-cased names. Example: asking
        // for "version" when the file has "Version" fails the first three lookups and matches in
        // the scan. An attribute present with an empty value looks the same as a missing one, so
        // the fallbacks still run.
        string ret = elm.GetAttribute(attribute);
        if (!ReadUpLow)
        {
            if (ret == "")
            {
                ret = elm.GetAttribute(attribute.ToUpper());
            }
            if (ret == "")
            {
                ret = elm.GetAttribute(attribute.ToLower());
            }
            if (ret == "")
            {
                for (int i = 0; i < elm.Attributes.Count; i++)
                {
                    if (elm.Attributes[i].Name.ToUpper() == attribute.ToUpper())
                    {
                        ret = elm.Attributes[i].Value;
                        break;
                    }
                }
            }
        }
        return ret;
    }

    /// <summary>
    /// XMLドキュメントからエレメントを取得（大文字／小文字を無視して）
    /// </summary>
    /// <param name="xmlDoc">XMLドキュメント</param>
    /// <param name="tagName">要素名</param>
    /// <returns>指定した名前を持つすべての後代要素のXmlNodeList</returns>
    private XmlNodeList getElementsByTagName(XmlDocument xmlDoc, string tagName)
    {
        // Without ReadUpLow this is an exact-case search over the whole document. With the
        // fallback off it tries the name as given, in upper case, then in lower case, and finally
        // walks the tree.
        XmlNodeList retList = xmlDoc.GetElementsByTagName(tagName);
        if (!ReadUpLow)
        {
            if (retList == null || retList.Count == 0)
            {
                retList = xmlDoc.GetElementsByTagName(tagName.ToUpper());
            }
            if (retList == null || retList.Count == 0)
            {
                retList = xmlDoc.GetElementsByTagName(tagName.ToLower());
            }
            if (retList == null || retList.Count == 0)
            {
                // The tree walk goes breadth-first, one level per pass, starting from the root's
                // children, so the root element itself is never matched.
                bool isfind = false;

                List<XmlNodeList> nlList = new List<XmlNodeList>();
                List<XmlNodeList> retnlList = new List<XmlNodeList>();
                nlList.Add(xmlDoc.DocumentElement.ChildNodes);

                // The loop continues while the level just scanned had any node with children; a
                // level of leaves ends the search with retList still the last empty result.
                bool childexit = false;
                do
                {
                    childexit = false;
                    retnlList = new List<XmlNodeList>();
                    for (int j = 0; j < nlList.Count; j++)
                    {
                        for (int i = 0; i < nlList[j].Count; i++)
                        {
                            if (nlList[j][i].Name.ToUpper() == tagName.ToUpper())
                            {
                                // The spelling of the first match found is reused for the final
                                // lookup, so only elements spelled exactly that way are returned.
                                // Example: asking for "StbNode" when the first match is "STBNODE"
                                // returns every "STBNODE" but no "stbnode".
                                retList = xmlDoc.DocumentElement.GetElementsByTagName(nlList[j][i].Name);
                                isfind = true;
                                break;
                            }

                            if (nlList[j][i].ChildNodes.Count > 0)
                            {
                                childexit = true;
                                retnlList.Add(nlList[j][i].ChildNodes);
                            }
                        }
                        if (isfind == true)
                        {
                            break;
                        }
                    }
                    if (isfind == true)
                    {
                        break;
                    }
                    // The next level replaces the current one only when it is non-empty, which
                    // matches the case where childexit was set.
                    if (retnlList.Count > 0)
                    {
                        nlList = retnlList;
                    }
                } while (childexit == true);
            }
        }

        return retList;
    }

    /// <summary>
    /// ノードの属性（大文字／小文字を無視して）を返す
    /// </summary>
    /// <param name="node">読込対象のエレメント</param>
    /// <param name="attribute">属性名</param>
    /// <param name="defval">属性がなかった場合に返す値</param>
    /// <returns>属性値（無い場合は defval 値）</returns>
    private bool getNodeAttributeBoolean(XmlNode node, string attribute, bool defval = false)
    {
        // The value is compared case-insensitively against TRUE and FALSE. Any other text keeps
        // defval. Example: "True" gives true; "1" or "yes" gives defval, which is false unless
        // given.
        bool bval = defval;
        XmlNode att = node.Attributes.GetNamedItem(attribute);
        if (!ReadUpLow)
        {
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToUpper());
            }
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToLower());
            }
            if (att == null)
            {
                for (int i = 0; i < node.Attributes.Count; i++)
                {
                    if (node.Attributes[i].Name.ToUpper() == attribute.ToUpper())
                    {
                        // The attribute is fetched again by the spelling actually found in the
                        // file.
                        att = node.Attributes.GetNamedItem(node.Attributes[i].Name);
                        break;
                    }
                }
            }
        }

        if (att != null)
        {
            if (att.Value.ToUpper() == "TRUE")
            {
                bval = true;
            }
            if (att.Value.ToUpper() == "FALSE")
            {
                bval = false;
            }
        }

        return bval;
    }

    /// <summary>
    /// ノードの属性（大文字／小文字を無視して）を返す
    /// </summary>
    /// <param name="node">読込対象のエレメント</param>
    /// <param name="attribute">属性名</param>
    /// <returns>属性値（無い場合は0 ）</returns>
    private double getNodeAttributeDouble(XmlNode node, string attribute)
    {
        // The lookup order matches getAttribute: exact, upper, lower, then a case-insensitive
        // scan, with the fallbacks used only when ReadUpLow is false.
        double dval = 0;
        XmlNode att = node.Attributes.GetNamedItem(attribute);
        if (!ReadUpLow)
        {
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToUpper());
            }
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToLower());
            }
            if (att == null)
            {
                for (int i = 0; i < node.Attributes.Count; i++)
                {
                    if (node.Attributes[i].Name.ToUpper() == attribute.ToUpper())
                    {
                        att = node.Attributes.GetNamedItem(node.Attributes[i].Name);
                        break;
                    }
                }
            }
        }
        if (att != null)
        {
            // TryParse uses the current culture's number format and sets dval to 0 on failure. A
            // missing attribute, "abc" and "0" all return 0.
            double.TryParse(att.Value, out dval);
        }

        return dval;
    }

    /// <summary>
    /// ノードの属性（大文字／小文字を無視して）を返す
    /// </summary>
    /// <param name="node">読込対象のエレメント</param>
    /// <param name="attribute">属性名</param>
    /// <returns>属性値（無い場合は0 ）</returns>
    private int getNodeAttributeInt(XmlNode node, string attribute)
    {
        int ival = 0;
        XmlNode att = node.Attributes.GetNamedItem(attribute);
        if (!ReadUpLow)
        {
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToUpper());
            }
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToLower());
            }
            if (att == null)
            {
                for (int i = 0; i < node.Attributes.Count; i++)
                {
                    if (node.Attributes[i].Name.ToUpper() == attribute.ToUpper())
                    {
                        att = node.Attributes.GetNamedItem(node.Attributes[i].Name);
                        break;
                    }
                }
            }
        }
        if (att != null)
        {
            // Only whole-number text parses: "12" gives 12, but "12.0" or an empty value gives 0,
            // the same as a missing attribute.
            int.TryParse(att.Value, out ival);
        }

        return ival;
    }

    /// <summary>
    /// ノードの属性（大文字／小文字を無視して）を返す
    /// </summary>
    /// <param name="node">読込対象のエレメント</param>
    /// <param name="attribute">属性名</param>
    /// <returns>属性値（無い場合は"" ）</returns>
    private string getNodeAttributeString(XmlNode node, string attribute)
    {
        string strval = "";
        XmlNode att = node.Attributes.GetNamedItem(attribute);
        if (!ReadUpLow)
        {
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToUpper());
            }
            if (att == null)
            {
                att = node.Attributes.GetNamedItem(attribute.ToLower());
            }
            if (att == null)
            {
                for (int i = 0; i < node.Attributes.Count; i++)
                {
                    if (node.Attributes[i].Name.ToUpper() == attribute.ToUpper())
                    {
                        att = node.Attributes.GetNamedItem(node.Attributes[i].Name);
                        break;
                    }
                }
            }
        }
        if (att != null)
        {
            // A present but empty attribute and a missing one both return "".
            strval = att.Value;
        }

        return strval;
    }

    /// <summary>
    /// ノードから、区切り文字を除いて数値だけリストで返す
    /// </summary>
    /// <param name="node">読込対象のエレメント</param>
    /// <param name="separator">区切り文字</param>
    /// <returns>数値リスト</returns>
    private List<int> getIntList(XmlNode node, char separator)
    {
        List<int> tmpList = new List<int>();

        // InnerText includes the text of all descendants, and consecutive separators produce empty
        // tokens.
        string[] valueList = node.InnerText.Split(separator);
        int val = 0;
        foreach (string valueString in valueList)
        {
            // Tokens that fail to parse are dropped silently. Surrounding whitespace is allowed by
            // int.TryParse. Example: "1, 2,,x,3" split on ',' gives 1, 2 and 3.
            if (int.TryParse(valueString, out val) == true)
            {
                tmpList.Add(val);
            }
        }

        return tmpList;
    }
}
