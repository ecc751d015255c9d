' Constants FileFormat reads and no file declares: the tag-definition attribute numbers listed in
' ScadTagDefxStructure (FileFormat.ScadTags.vb), the default drawing font and slab mark; then the record kinds
' (StructureType) and the FFS and ShapeCatalog records that DB, FromSTB14 and BoltNutBuilder use.
Friend Module FileFormatConstants
    Friend Const gcFontGothic As String = "MS Gothic"
    Friend Const gcMarkSlab As String = "S"
    Friend Const DT_SPTDefoSymbol As Integer = 1
    Friend Const DT_SPTItemType1 As Integer = 2
    Friend Const DT_SPTItemType2 As Integer = 3
    Friend Const DT_SPTInputFlag As Integer = 4
    Friend Const DT_SPTChangeFlag As Integer = 5
    Friend Const DT_SPTSfx As Integer = 6
    Friend Const DT_SPTHsfx As Integer = 7
    Friend Const DT_SPTWsfx As Integer = 8
    Friend Const DT_SPTMat As Integer = 9
    Friend Const DT_SPTTagShape As Integer = 10
    Friend Const DT_SPTTagMat As Integer = 11
    Friend Const DT_SPTTagCharPos As Integer = 12
    Friend Const DT_SPTTagAngFr As Integer = 13
    Friend Const DT_SPTTagAngMb As Integer = 14
    Friend Const DT_SPTTagPos As Integer = 15
    Friend Const DT_SPTTagPosT As Integer = 16
    Friend Const DT_SPTTagPosI As Integer = 17
    Friend Const DT_SPTTagPosF As Integer = 18
    Friend Const DT_SPTTagSizFr As Integer = 19
    Friend Const DT_SPTTagSizMb As Integer = 20
    Friend Const DT_SPTNumF0Kiso As Integer = 21
    Friend Const DT_SPTNumF0Text As Integer = 22
    Friend Const DT_SPTNumF0Ctrl As Integer = 23
    Friend Const DT_SPTNumF1Kiso As Integer = 24
    Friend Const DT_SPTNumF1Text As Integer = 25
    Friend Const DT_SPTNumF1Ctrl As Integer = 26
    Friend Const DT_SPTNumF1Grating As Integer = 27
    Friend Const DT_SPTNumF0F2 As Integer = 28
    Friend Const DT_SPTNumF1Sub As Integer = 29
    Friend Const DT_SPTNumF3 As Integer = 30
    Friend Const DT_SPTNumF4 As Integer = 31
    Friend Const DT_SPTNumF5 As Integer = 32
    Friend Const DT_SPTNumF6 As Integer = 33
    Friend Const DT_SPTNumF7 As Integer = 34
    Friend Const DT_SPTNumF8 As Integer = 35
    Friend Const DT_SPTNumF0S As Integer = 36
    Friend Const DT_SPTNumE0 As Integer = 37
    Friend Const DT_SPTNumF4S As Integer = 38
    Friend Const DT_SPTNumE4 As Integer = 39
    Friend Const DT_SPTNumF1S As Integer = 40
    Friend Const DT_SPTNumE1 As Integer = 41
    Friend Const DT_SPTNumF5S As Integer = 42
    Friend Const DT_SPTNumE5 As Integer = 43
    Friend Const DT_SPTNumF6R As Integer = 44
    Friend Const DT_SPTNumE6 As Integer = 45
    Friend Const DT_SPTNumF2S As Integer = 46
    Friend Const DT_SPTNumE2 As Integer = 47
    Friend Const DT_SPTNumF2RS As Integer = 48
    Friend Const DT_SPTNumE2R As Integer = 49
    Friend Const DT_SPTNumF2FLG As Integer = 50
    Friend Const DT_SPTNumF3S As Integer = 51
    Friend Const DT_SPTNumE3 As Integer = 52
    Friend Const DT_SPTNumF7R As Integer = 53
    Friend Const DT_SPTNumE7R As Integer = 54
    Friend Const DT_SPTNumF7FLG As Integer = 55
    Friend Const DT_SPTNumF8S As Integer = 56
    Friend Const DT_SPTNumE8 As Integer = 57
    Friend Const DT_SPTNumF8R As Integer = 58
    Friend Const DT_SPTNumTM As Integer = 59
    Friend Const DT_SPTNumT As Integer = 60
    Friend Const DT_SPTNumFS As Integer = 61
    Friend Const DT_SPTNumFE As Integer = 62
    Friend Const DT_SPTNumT2Sub As Integer = 63
    Friend Const DT_SPTNumT2 As Integer = 64
End Module

Partial Public Class FileFormat
    ''' <summary>Record kinds of the job tables; DB matches a row's kind to a name.</summary>
    Public Enum StructureType
        BBB
        BRAC
        BWW
        CBB
        CCC
        CFB
        CFG
        CGG
        FBB
        FCC
        FFF
        FGG
        GGG
        JBB
        JCC
        JGG
        KABEG
        KKK
        NNN
        PPP
        SSS
        VBRA
        VOID
        WWW
        YUKAG
    End Enum
    ''' <summary>The footing record FromSTB14 picks while it shifts type-31 footings.</summary>
    Public Shared FFS As FFFSTAxStructure
    ''' <summary>The column record whose shapes the bolt and nut builder measures (nothing in these files sets it).</summary>
    Public Shared ShapeCatalog As CCCSTAxStructure
End Class
