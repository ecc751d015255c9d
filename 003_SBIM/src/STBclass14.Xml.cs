/*
 * Reads and writes the 1.4 model by reflection, matching each public field of a model class to an
 * XML attribute, child element or repeated element of the same name. Readers look items up by tag
 * name in the document, build each one with ReadObject and store lists through ReadKinds or
 * ReadList, which set elmName as the current label and report progress. Writers walk the same
 * fields through WriteObject, WriteItems and WriteList, filling an element before appending it to
 * its parent. ItemType, ToFieldValue and ElementName serve both directions, so list fields and
 * item names are matched the same way on read and write.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Xml;

/// <summary>
/// 1.4 の要素はモデルのクラス・フィールド名と同じ名前で読み書きする。
/// 属性はフィールド名、子要素は同名のフィールド、リストは同名要素の繰り返し
/// （項目の要素名がフィールド名と違う場合はフィールド名の要素の中に項目を並べる）。
/// </summary>
public partial class STBclass14
{
    // 個別の読込・書込処理を持つ断面
    static readonly string[] ownSections = { "StbSecSlabs_Deck", "StbSecSlabs_Precast", "StbSecWalls_RC", "StbSecFoundations_RC", "StbSecSteel" };

    /// <summary>
    /// Only the first StbCommon element is read; without one the model gets a fresh StbCommonClass,
    /// so StbCommon is never null afterwards.
    /// </summary>
    private void ReadStbCommon(XmlDocument doc)
    {
        elmName = "共通(StbCommon)";
        XmlNodeList nodes = getElementsByTagName(doc, "StbCommon");
        StbCommon = nodes.Count > 0 ? (StbCommonClass)ReadObject(nodes[0], typeof(StbCommonClass)) : new StbCommonClass();
        // 強度リストはコンストラクタと同じく空でも置く
        StbCommon.StbReinforcement_Strength_List ??= new List<StbCommonClass.StbReinforcement_Strength>();
    }

    private void ReadStbAxes(XmlDocument doc)
    {
        // A fresh StbAxesClass replaces any earlier one, so a second call does not merge axes.
        // Both axis kinds share the Stb_Axis class; only the tag name tells them apart.
        StbModel.StbAxes = new StbModelClass.StbAxesClass();
        StbModel.StbAxes.StbX_Axis = ReadList<StbModelClass.StbAxesClass.Stb_Axis>(doc, "X軸(StbX_Axis)", "StbX_Axis");
        StbModel.StbAxes.StbY_Axis = ReadList<StbModelClass.StbAxesClass.Stb_Axis>(doc, "Y軸(StbY_Axis)", "StbY_Axis");
    }

    private void ReadStbStories(XmlDocument doc)
    {
        // Both lists share one progress label, and each is left empty rather than null when the
        // file has none, unlike ReadKinds, which stores null.
        StbModel.StbStories = new StbModelClass.StbStoriesClass();
        StbModel.StbStories.StbStory = ReadList<StbModelClass.StbStoriesClass.StbStoryClass>(doc, "階(StbStories)", "StbStory");
        StbModel.StbStories.StbConcrete_strength = ReadList<StbModelClass.StbStoriesClass.StbConcrete_strength_Class>(doc, "階(StbStories)", "StbConcrete_strength");
    }

    // 部材は種類ごとのリスト（StbColumns の項目は StbColumn 要素）
    private void ReadStbMembers(XmlDocument doc)
    {
        // StbMembers is not recreated here, so it must already be non-null; every list-typed field
        // is overwritten, with null when no items are found.
        ReadKinds(doc, StbModel.StbMembers, null);
    }

    private void ReadStbSections(XmlDocument doc)
    {
        // Fields named in ownSections are skipped, so whatever value they already hold stays in
        // place.
        ReadKinds(doc, StbModel.StbSections, ownSections);
        // 柱の形状コードは読んだ形状の子要素で決まる（基礎の読込処理と同じく 1 矩形、2 円形）
        foreach (var c in StbModel.StbSections.StbSecColumns_RC ?? new List<StbModelClass.StbSectionsClass.StbSecColumn_RC>())
        {
            // A figure with StbSecRect gets 1 even if StbSecCircle is also set, because the
            // rectangle test comes first; a figure with neither gets 0, and columns without
            // StbSecFigure are left alone.
            if (c.StbSecFigure != null) { c.StbSecFigure.StbSecFigureType = c.StbSecFigure.StbSecRect != null ? 1 : c.StbSecFigure.StbSecCircle != null ? 2 : 0; }
        }
        foreach (var c in StbModel.StbSections.StbSecColumns_SRC ?? new List<StbModelClass.StbSectionsClass.StbSecColumn_SRC>())
        {
            // Same rule for SRC columns; a null list is swapped for an empty one only for the
            // loop, and the model field stays null.
            if (c.StbSecFigure != null) { c.StbSecFigure.StbSecFigureType = c.StbSecFigure.StbSecRect != null ? 1 : c.StbSecFigure.StbSecCircle != null ? 2 : 0; }
        }
    }

    private void ReadStbJoints(XmlDocument doc)
    {
        StbModel.StbJoints = new StbModelClass.StbJointsClass();
        ReadKinds(doc, StbModel.StbJoints, null);
    }

    private void ReadKinds(XmlDocument doc, object owner, string[] skip)
    {
        // Only List<T> or T[] fields are read, and other fields keep their values. The label is
        // the field name and the tag is the item class name with Class stripped.
        foreach (FieldInfo f in owner.GetType().GetFields())
        {
            Type item = ItemType(f.FieldType);
            if (item == null || (skip != null && Array.IndexOf(skip, f.Name) >= 0)) { continue; }
            IList list = ReadList(doc, f.Name, ElementName(item), item);
            // An empty result stores null, and array fields get a copy built by ToFieldValue.
            f.SetValue(owner, list.Count > 0 ? ToFieldValue(f.FieldType, item, list) : null);
        }
    }

    private List<T> ReadList<T>(XmlDocument doc, string label, string tagName)
    {
        // The cast holds because the untyped overload builds a List of exactly typeof(T).
        return (List<T>)ReadList(doc, label, tagName, typeof(T));
    }

    private IList ReadList(XmlDocument doc, string label, string tagName, Type item)
    {
        elmName = label;
        pGauge(elmName + " 読み込み", 0);
        IList list = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(item));
        XmlNodeList nodes = getElementsByTagName(doc, tagName);
        for (int i = 0; i < nodes.Count; i++)
        {
            // Percent after each item: with 3 nodes the steps are 33, 66 and 100, and with no
            // nodes only the 0 shown before the loop appears.
            pGauge(elmName + " 読み込み", (int)((double)(i + 1) / nodes.Count * 100));
            list.Add(ReadObject(nodes[i], item));
        }
        return list;
    }

    private object ReadObject(XmlNode node, Type type)
    {
        // Each model type needs a public parameterless constructor; fields not found in the XML
        // keep the values it sets.
        object obj = Activator.CreateInstance(type);
        foreach (FieldInfo f in type.GetFields())
        {
            Type t = f.FieldType;
            Type item = ItemType(t);
            // Scalar fields come from the attribute with the field's exact name; what a missing
            // attribute gives depends on the getNodeAttribute helpers.
            if (t == typeof(string)) { f.SetValue(obj, getNodeAttributeString(node, f.Name)); }
            else if (t == typeof(int)) { f.SetValue(obj, getNodeAttributeInt(node, f.Name)); }
            else if (t == typeof(double)) { f.SetValue(obj, getNodeAttributeDouble(node, f.Name)); }
            else if (t == typeof(bool)) { f.SetValue(obj, getNodeAttributeBoolean(node, f.Name)); }
            else if (item != null)
            {
                IList list = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(item));
                string itemName = ElementName(item);
                foreach (XmlNode child in node.ChildNodes)
                {
                    // First layout: when the item class maps to the field's own name, each child
                    // with that name is one item.
                    if (itemName == f.Name && child.Name == f.Name) { list.Add(ReadObject(child, item)); }
                    // Second layout: the child named like the field is a wrapper, and every
                    // element inside it is an item whatever its name; text and comment nodes are
                    // skipped.
                    if (itemName != f.Name && child.Name == f.Name)
                    {
                        foreach (XmlNode sub in child.ChildNodes)
                        {
                            if (sub is XmlElement) { list.Add(ReadObject(sub, item)); }
                        }
                    }
                }
                // An empty result keeps the constructor's value instead of writing null.
                if (list.Count > 0) { f.SetValue(obj, ToFieldValue(t, item, list)); }
            }
            else
            {
                foreach (XmlNode child in node.ChildNodes)
                {
                    // Any other field type is a nested object read from the first child named like
                    // the field; later children of that name are ignored, and with none the field
                    // keeps its default.
                    if (child.Name == f.Name) { f.SetValue(obj, ReadObject(child, t)); break; }
                }
            }
        }
        return obj;
    }

    private void WriteStbAxes(XmlDocument doc, XmlElement parent)
    {
        // Nothing is written when the axes are absent; X axes go before Y axes, directly inside
        // StbAxes with no wrapper.
        if (StbModel.StbAxes == null) { return; }
        XmlElement axes = doc.CreateElement("StbAxes");
        WriteItems(doc, axes, "X軸(StbX_Axis)", "StbX_Axis", StbModel.StbAxes.StbX_Axis);
        WriteItems(doc, axes, "Y軸(StbY_Axis)", "StbY_Axis", StbModel.StbAxes.StbY_Axis);
        parent.AppendChild(axes);
    }

    private void WriteStbStories(XmlDocument doc, XmlElement parent)
    {
        if (StbModel.StbStories == null) { return; }
        XmlElement stories = doc.CreateElement("StbStories");
        WriteItems(doc, stories, "階(StbStories)", "StbStory", StbModel.StbStories.StbStory);
        WriteItems(doc, stories, "階(StbStories)", "StbConcrete_strength", StbModel.StbStories.StbConcrete_strength);
        parent.AppendChild(stories);
    }

    private void WriteStbMembers(XmlDocument doc, XmlElement parent)
    {
        // Every public field of StbMembersClass is cast to IList, so each must be a list, an array
        // or null; each non-empty one becomes a wrapper named like the field.
        foreach (FieldInfo f in typeof(StbModelClass.StbMembersClass).GetFields())
        {
            WriteList(doc, parent, f.Name, f.Name, (IList)f.GetValue(StbModel.StbMembers));
        }
    }

    // 断面は StbSections の直下に並べる（鉄骨は StbSecSteel の中）
    private void WriteStbSections(XmlDocument doc, XmlElement parent)
    {
        StbModelClass.StbSectionsClass sections = StbModel.StbSections;
        foreach (FieldInfo f in typeof(StbModelClass.StbSectionsClass).GetFields())
        {
            // Four section kinds use their own writers and StbSecSteel is written as one nested
            // object; all others put their items straight under parent.
            switch (f.Name)
            {
                case "StbSecColumns_CFT": WriteStbSecColumnCft(doc, parent); break;
                case "StbSecColumns_SRC": WriteStbSecColumn_SRC(doc, parent); break;
                case "StbSecBeams_RC": WriteStbSecBeam_RC(doc, parent); break;
                case "StbSecBeams_SRC": WriteSecBeamsSrc(doc, parent); break;
                case "StbSecSteel":
                    elmName = "鉄骨断面(StbSecSteel)";
                    if (sections.StbSecSteel != null) { parent.AppendChild(WriteObject(doc, "StbSecSteel", sections.StbSecSteel)); }
                    break;
                default:
                    IList list = (IList)f.GetValue(sections);
                    // For a null list no item name is derived, and WriteItems then only sets the
                    // label and the 0 gauge.
                    WriteItems(doc, parent, f.Name, list == null ? null : ElementName(ItemType(f.FieldType)), list);
                    break;
            }
        }
    }

    // 項目があれば wrapName の要素の中に並べる
    private void WriteList(XmlDocument doc, XmlElement parent, string label, string wrapName, IList list)
    {
        if (list == null || list.Count == 0) { return; }
        XmlElement wrap = doc.CreateElement(wrapName);
        // The item name comes from the list's runtime type, so a T[] and a List<T> of the same
        // class give the same element name.
        WriteItems(doc, wrap, label, ElementName(ItemType(list.GetType())), list);
        parent.AppendChild(wrap);
    }

    private void WriteItems(XmlDocument doc, XmlElement parent, string label, string itemName, IList list)
    {
        elmName = label;
        pGauge(elmName + " 書き込み", 0);
        if (list == null) { return; }
        for (int i = 0; i < list.Count; i++)
        {
            // Null slots are skipped but still counted in the percentage, so 100 is reached at the
            // last slot either way.
            pGauge(elmName + " 書き込み", (int)((double)(i + 1) / list.Count * 100));
            // 位置ごとの配列は空きの項目を持つことがある
            if (list[i] != null) { parent.AppendChild(WriteObject(doc, itemName, list[i])); }
        }
    }

    // 文字列は空なら書かない。Stb で始まる数値・論理値はモデル内の区分で、書かない
    private XmlElement WriteObject(XmlDocument doc, string name, object obj)
    {
        // C# identifiers cannot contain a hyphen, so these prefixes are turned into hyphenated
        // element names: a name StbSecRoll_X is written as StbSecRoll-X.
        XmlElement elm = doc.CreateElement(name.Replace("StbSecRoll_", "StbSecRoll-").Replace("StbSecBuild_", "StbSecBuild-"));
        foreach (FieldInfo f in obj.GetType().GetFields())
        {
            object value = f.GetValue(obj);
            Type item = ItemType(f.FieldType);
            // Value-type fields are never null, so an int field holding 0 is still written unless
            // its name starts with Stb.
            if (value == null) { continue; }
            if (value is string text)
            {
                if (text != "") { elm.SetAttribute(f.Name, text); }
            }
            else if (value is bool || value is int || value is double)
            {
                // bool.ToString gives True or False, so booleans are written as TRUE or FALSE.
                if (!f.Name.StartsWith("Stb")) { elm.SetAttribute(f.Name, value is bool ? value.ToString().ToUpper() : value.ToString()); }
            }
            else if (item != null)
            {
                string itemName = ElementName(item);
                // Lists mirror the two layouts ReadObject reads, and the current elmName is reused
                // as the progress label.
                if (itemName == f.Name) { WriteItems(doc, elm, elmName, itemName, (IList)value); }
                else { WriteList(doc, elm, elmName, f.Name, (IList)value); }
            }
            else
            {
                elm.AppendChild(WriteObject(doc, f.Name, value));
            }
        }
        return elm;
    }

    // List<T> と T[] の項目の型（それ以外は null）
    private static Type ItemType(Type t)
    {
        // Arrays are checked first; only the exact generic List counts, so other collections and
        // string return null.
        if (t.IsArray) { return t.GetElementType(); }
        return t.IsGenericType && t.GetGenericTypeDefinition() == typeof(List<>) ? t.GetGenericArguments()[0] : null;
    }

    private static object ToFieldValue(Type fieldType, Type item, IList list)
    {
        // List fields receive the built list itself; array fields get a new array of the same
        // length with the items copied in order.
        if (!fieldType.IsArray) { return list; }
        Array array = Array.CreateInstance(item, list.Count);
        list.CopyTo(array, 0);
        return array;
    }

    // 項目の要素名はクラス名から Class / _Class を除いたもの
    private static string ElementName(Type t)
    {
        string name = t.Name;
        // _Class is tested before Class so StbConcrete_strength_Class becomes StbConcrete_strength
        // rather than StbConcrete_strength_; StbStoryClass becomes StbStory and Stb_Axis is
        // returned unchanged.
        if (name.EndsWith("_Class")) { return name.Substring(0, name.Length - 6); }
        return name.EndsWith("Class") ? name.Substring(0, name.Length - 5) : name;
    }
}
