namespace App.Conversion;

/// <summary>
/// Holds the fixed parameter and column names used to match building-model members to spreadsheet
/// and exchange data. Each value is compared as text, so it must match the source name exactly,
/// including Japanese characters, hyphens and parentheses. Changing a value silently breaks
/// matching rather than failing to compile.
/// </summary>
internal class ParameterNames {
    /// <summary>
    /// The _SBIM and _VALDANIA suffixes are part of the stored name. Keep them as they are, and keep
    /// their case.
    /// </summary>
    internal const string SectionNameSbim = "断面名称_SBIM";
    internal const string SectionSbim = "断面_SBIM";
    internal const string GuidValdania = "GUID_VALDANIA";
    internal const string TypeValdania = "種別_VALDANIA";
    /// <summary>
    /// This name and the two below are plain Japanese labels with no suffix. Lookups must use the
    /// same exact text.
    /// </summary>
    internal const string Sign = "符号";
    internal const string FamilyName = "ファミリ名";
    internal const string TypeName = "タイプ名";
    
    /// <summary>
    /// 解析線分
    /// </summary>
    internal const string AnalysisLine = "解析線分";
    /// <summary>
    /// 構造マテリアル
    /// </summary>
    internal const string StructuralMaterial = "構造マテリアル";
    /// <summary>
    /// 構造マテリアル(鉄骨)
    /// </summary>
    internal const string SteelStructuralMaterial = "構造マテリアル(鉄骨)";
    /// <summary>
    /// 回転角度
    /// </summary>
    internal const string RotationAngle = "回転角度";
    /// <summary>
    /// かぶり厚左
    /// </summary>
    internal const string CoverLeft = "かぶり厚-左";
    /// <summary>
    /// かぶり厚右
    /// </summary>
    internal const string CoverRight = "かぶり厚-右";
    /// <summary>
    /// かぶり厚上
    /// </summary>
    internal const string CoverTop = "かぶり厚-上";
    /// <summary>
    /// かぶり厚下
    /// </summary>
    internal const string CoverBottom = "かぶり厚-下";
    /// <summary>
    /// かぶり厚丸
    /// </summary>
    internal const string CoverRound = "かぶり厚-丸";
    /// <summary>
    /// B
    /// </summary>
    internal const string ShapeWidthKey = "B";
    /// <summary>
    /// D
    /// </summary>
    internal const string ShapeDepthKey = "D";
    /// <summary>
    /// R
    /// </summary>
    internal const string ShapeRadiusKey = "R";
    /// <summary>
    /// B
    /// </summary>
    internal const string ShapeWidthAltKey = "B";
    /// <summary>
    /// D
    /// </summary>
    internal const string ShapeDepthAltKey = "D";

    /// <summary>
    /// Column names are grouped apart from beams because the two use different keys. A column has a
    /// single joint presence and position, while a beam has separate start and end values. Some
    /// strings repeat here, in BeamNames and in other groups, for example 座標 and 配置通り軸情報. Each copy
    /// is its own constant, so editing one never updates the others.
    /// </summary>
    internal class ColumnNames {
        /// <summary>
        /// 継手の有無
        /// </summary>
        internal const string JointPresence = "継手の有無";
        /// <summary>
        /// The four alignment keys are numbered 1 to 4 with the same prefix. Code that builds or
        /// walks them in sequence depends on the numbering staying unbroken. Use them as they stand
        /// and don't rename only one of them.
        /// </summary>
        internal const string AlignmentPoint1 = "Yori1";
        internal const string AlignmentPoint2 = "Yori2";
        internal const string AlignmentPoint3 = "Yori3";
        internal const string AlignmentPoint4 = "Yori4";
        /// <summary>
        /// 座標
        /// </summary>
        internal const string Coordinates = "座標";
        /// <summary>
        /// 座標(3次元)
        /// </summary>
        internal const string Coordinates3D = "座標(3次元)";
        /// <summary>
        /// 始端レベル
        /// </summary>
        internal const string StartLevel = "始端レベル";
        /// <summary>
        /// 始端レベルオフセット
        /// </summary>
        internal const string StartLevelOffset = "始端レベルオフセット";
        /// <summary>
        /// 始端レベルIndex
        /// </summary>
        internal const string StartLevelIndex = "始端レベルIndex";
        /// <summary>
        /// 終端レベル
        /// </summary>
        internal const string EndLevel = "終端レベル";
        /// <summary>
        /// 終端レベルオフセット
        /// </summary>
        internal const string EndLevelOffset = "終端レベルオフセット";
        /// <summary>
        /// 終端レベルIndex
        /// </summary>
        internal const string EndLevelIndex = "終端レベルIndex";
        /// <summary>
        /// 配置通り軸情報
        /// </summary>
        internal const string AlignedAxisInfo = "配置通り軸情報";
        /// <summary>
        /// 継手位置
        /// </summary>
        internal const string JointPosition = "継手位置";
    }
    /// <summary>
    /// Beam placement is keyed per end, as start and end pairs for joints, end conditions, Z
    /// values, axes and connection marks. When you add a key for one end, add the matching key for
    /// the other end so the pairs stay symmetric. The ASCII tags here, such as eR, eL, 右Len and
    /// 左Len, are matched case-sensitively as written.
    /// </summary>
    internal class BeamNames {
        /// <summary>
        /// 配置通り軸情報
        /// </summary>
        internal const string AlignedAxisInfo = "配置通り軸情報";
        /// <summary>
        /// 始点側継手の有無
        /// </summary>
        internal const string StartJointPresence = "始点側継手の有無";
        /// <summary>
        /// 始点側継手位置
        /// </summary>
        internal const string StartJointPosition = "始点側継手位置";
        /// <summary>
        /// 終点側継手の有無
        /// </summary>
        internal const string EndJointPresence = "終点側継手の有無";
        /// <summary>
        /// 終点側継手位置
        /// </summary>
        internal const string EndJointPosition = "終点側継手位置";
        /// <summary>
        /// 始点側端部条件
        /// </summary>
        internal const string StartEndCondition = "始点側端部条件";
        /// <summary>
        /// 終点側端部条件
        /// </summary>
        internal const string EndCondition = "終点側端部条件";
        /// <summary>
        /// 座標
        /// </summary>
        internal const string Coordinates = "座標";
        /// <summary>
        /// 始端(Z座標)
        /// </summary>
        internal const string StartZ = "始端(Z座標)";
        /// <summary>
        /// 終端(Z座標)
        /// </summary>
        internal const string EndZ = "終端(Z座標)";
        /// <summary>
        /// 参照レベル
        /// </summary>
        internal const string ReferenceLevel = "参照レベル";
        /// <summary>
        /// 参照レベルIndex
        /// </summary>
        internal const string ReferenceLevelIndex = "参照レベルIndex";
        /// <summary>
        /// 右Len
        /// </summary>
        internal const string RightLength = "右Len";
        /// <summary>
        /// 左Len
        /// </summary>
        internal const string LeftLength = "左Len";
        /// <summary>
        /// eR
        /// </summary>
        internal const string EndRightTag = "eR";
        /// <summary>
        /// eL
        /// </summary>
        internal const string EndLeftTag = "eL";
        /// <summary>
        /// 始端側通軸X
        /// </summary>
        internal const string StartAxisX = "始端側通軸X";
        /// <summary>
        /// 終端側通軸X
        /// </summary>
        internal const string EndAxisX = "終端側通軸X";
        /// <summary>
        /// 始端側通軸Y
        /// </summary>
        internal const string StartAxisY = "始端側通軸Y";
        /// <summary>
        /// 終端側通軸Y
        /// </summary>
        internal const string EndAxisY = "終端側通軸Y";
        /// <summary>
        /// 腹筋段数
        /// </summary>
        internal const string WebBarRows = "腹筋段数";
        /// <summary>
        /// 腹筋本数
        /// </summary>
        internal const string WebBarCount = "腹筋本数";
        /// <summary>
        /// 始点側剛接合マーク
        /// </summary>
        internal const string StartRigidMark = "始点側剛接合マーク";
        /// <summary>
        /// 終点側剛接合マーク
        /// </summary>
        internal const string EndRigidMark = "終点側剛接合マーク";
        /// <summary>
        /// 始点側ピン接合マーク
        /// </summary>
        internal const string StartPinMark = "始点側ピン接合マーク";
        /// <summary>
        /// 終点側ピン接合マーク
        /// </summary>
        internal const string EndPinMark = "終点側ピン接合マーク";
    }
    /// <summary>
    /// Uses the single-letter keys V and H next to the label 鉛直水平. Lookups against those keys must
    /// use exactly these uppercase letters.
    /// </summary>
    internal class AlignmentNames {
        /// <summary>
        /// 鉛直水平
        /// </summary>
        internal const string VerticalHorizontal = "鉛直水平";
        /// <summary>
        /// 座標
        /// </summary>
        internal const string Coordinates = "座標";
        /// <summary>
        /// 始端(Z座標)
        /// </summary>
        internal const string StartZ = "始端(Z座標)";
        /// <summary>
        /// 終端(Z座標)
        /// </summary>
        internal const string EndZ = "終端(Z座標)";
        /// <summary>
        /// 参照レベル
        /// </summary>
        internal const string ReferenceLevel = "参照レベル";
        /// <summary>
        /// 参照レベルIndex
        /// </summary>
        internal const string ReferenceLevelIndex = "参照レベルIndex";
        /// <summary>
        /// V
        /// </summary>
        internal const string VerticalKey = "V";
        /// <summary>
        /// H
        /// </summary>
        internal const string HorizontalKey = "H";
    }
    /// <summary>
    /// A flat slab shares its thickness, strength, coordinate and base-level names with
    /// SlopedSlabNames. Only this group has the opening and TopLevelIndex keys. TopLevelIndex is
    /// written in ASCII, unlike the base-level index, so the two are not interchangeable.
    /// </summary>
    internal class SlabNames {
        /// <summary>
        /// 厚み
        /// </summary>
        internal const string Thickness = "厚み";
        /// <summary>
        /// コンクリート強度
        /// </summary>
        internal const string ConcreteStrength = "コンクリート強度";
        /// <summary>
        /// XY座標
        /// </summary>
        internal const string XyCoordinates = "XY座標";
        /// <summary>
        /// 座標
        /// </summary>
        internal const string Coordinates = "座標";
        /// <summary>
        /// 開口
        /// </summary>
        internal const string Opening = "開口";
        /// <summary>
        /// 開口ID
        /// </summary>
        internal const string OpeningId = "開口ID";
        /// <summary>
        /// 基準レベル
        /// </summary>
        internal const string BaseLevel = "基準レベル";
        /// <summary>
        /// 基準レベルIndex
        /// </summary>
        internal const string BaseLevelIndex = "基準レベルIndex";
        /// <summary>
        /// レベルオフセット
        /// </summary>
        internal const string LevelOffset = "レベルオフセット";
        /// <summary>
        /// TopLevelIndex
        /// </summary>
        internal const string TopLevelIndex = "TopLevelIndex";
    }
    /// <summary>
    /// Differs from SlabNames by the slope flag and by having no opening keys. Keep the shared
    /// names identical in both groups so either kind of slab can be read with the same text.
    /// </summary>
    internal class SlopedSlabNames {
        /// <summary>
        /// 厚み
        /// </summary>
        internal const string Thickness = "厚み";
        /// <summary>
        /// コンクリート強度
        /// </summary>
        internal const string ConcreteStrength = "コンクリート強度";
        /// <summary>
        /// XY座標
        /// </summary>
        internal const string XyCoordinates = "XY座標";
        /// <summary>
        /// 座標
        /// </summary>
        internal const string Coordinates = "座標";
        /// <summary>
        /// 傾斜フラグ
        /// </summary>
        internal const string SlopeFlag = "傾斜フラグ";
        /// <summary>
        /// 基準レベル
        /// </summary>
        internal const string BaseLevel = "基準レベル";
        /// <summary>
        /// 基準レベルIndex
        /// </summary>
        internal const string BaseLevelIndex = "基準レベルIndex";
        /// <summary>
        /// レベルオフセット
        /// </summary>
        internal const string LevelOffset = "レベルオフセット";
    }
    /// <summary>
    /// 杭リストの項目
    /// </summary>
    internal class FoundationNames {
        /// <summary>
        /// L is a single-letter key, like B and D below. B and D also appear in the outer class
        /// with the same values, so a lookup finds the same entry whichever constant it uses.
        /// </summary>
        internal const string PileLengthKey = "L";
        /// <summary>
        /// XY座標
        /// </summary>
        internal const string XyCoordinates = "XY座標";
        /// <summary>
        /// XY座標(3次元)
        /// </summary>
        internal const string XyCoordinates3D = "XY座標(3次元)";
        /// <summary>
        /// 基準レベル
        /// </summary>
        internal const string BaseLevel = "基準レベル";
        /// <summary>
        /// 基準レベルIndex
        /// </summary>
        internal const string BaseLevelIndex = "基準レベルIndex";
        /// <summary>
        /// レベルオフセット
        /// </summary>
        internal const string LevelOffset = "レベルオフセット";
        /// <summary>
        /// B
        /// </summary>
        internal const string FootingWidthKey = "B";
        /// <summary>
        /// D
        /// </summary>
        internal const string FootingDepthKey = "D";
        /// <summary>
        /// ex
        /// </summary>
        internal const string EccentricityX = "ex";
        /// <summary>
        /// ey
        /// </summary>
        internal const string EccentricityY = "ey";
        /// <summary>
        /// 杭数
        /// </summary>
        internal const string PileCount = "杭数";
        /// <summary>
        /// 杭径
        /// </summary>
        internal const string PileDiameter = "杭径";
    }
}
