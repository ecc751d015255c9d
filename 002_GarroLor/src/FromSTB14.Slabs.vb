Option Strict Off
Option Explicit On

Imports GarroLor.FileFormat

' What the slab-section conversion (FromSTB14.SlabSections, GETSSSSTA) calls and no file holds.
Partial Public Module FromSTB14

    ''' <summary>
    ''' The slab-section conversion's names. The bar positions (ZRebarDist_*) are compared with the
    ''' pos of the file's slab bar arrangements, but their names do not state which ST-Bridge value
    ''' each is; like the deck product kinds and the program's own marks, kinds and messages they
    ''' are hidden texts: the blank placeholder.
    ''' </summary>
    Private NotInheritable Class LeClassFromSTB14
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property ZRebarDist_MaxUp$ = B
        Shared ReadOnly Property ZRebarDist_MidUp$ = B
        Shared ReadOnly Property ZRebarDist_CtrUp$ = B
        Shared ReadOnly Property ZRebarDist_MaxDn$ = B
        Shared ReadOnly Property ZRebarDist_MidDn$ = B
        Shared ReadOnly Property ZRebarDist_CtrDn$ = B
        Shared ReadOnly Property ZRebarDist_SideUp$ = B
        Shared ReadOnly Property ZRebarDist_MidSideUp$ = B
        Shared ReadOnly Property ZRebarDist_CtrSideUp$ = B
        Shared ReadOnly Property ZRebarDist_SideDn$ = B
        Shared ReadOnly Property ZRebarDist_MidSideDn$ = B
        Shared ReadOnly Property ZRebarDist_CtrSideDn$ = B
        Shared ReadOnly Property ZRebarDist_ReberDekiagari$ = B
        Shared ReadOnly Property ZRebarDist_Up$ = B
        Shared ReadOnly Property ZRebarDist_KatakoUp$ = B
        Shared ReadOnly Property ZRebarDist_KatakoDn$ = B
        Shared ReadOnly Property ZRebarDist_UpDekiagari$ = B
        Shared ReadOnly Property ZRebarDist_Down$ = B
        Shared ReadOnly Property ZRebarDist_UpperServant$ = B
        Shared ReadOnly Property ZRebarDist_LowerServant$ = B
        Shared ReadOnly Property ZRebarDist_CantiDekiagari$ = B
        Shared ReadOnly Property ZRebarDist_UpperAwayFromSupport1$ = B
        Shared ReadOnly Property ZDeckShashinCheck$ = B
        Shared ReadOnly Property ZDeckFreeCheck$ = B
        Shared ReadOnly Property ZShiyouFlag_SteelM$ = B
        Shared ReadOnly Property ZShiyouFlag_RF$ = B
        Shared ReadOnly Property ZShiyouFlag_D$ = B
        Shared ReadOnly Property KouzouKigou_RC$ = B
        Shared ReadOnly Property KouzouKigou_Deck$ = B
        Shared ReadOnly Property KouzouKigou_Precast$ = B
        Shared ReadOnly Property KouzouKigou_Free$ = B
        Shared ReadOnly Property ZHaichiKubunInitialValue$ = B
        Shared ReadOnly Property ZHaichiKubun_Kana$ = B
        Shared ReadOnly Property ZHaichiHoukouHeiketsu$ = B
        Shared ReadOnly Property ZHaichiHoukouKatakou$ = B
        Shared ReadOnly Property ZCantiKigo_Head$ = B
        Shared ReadOnly Property ZCantiKigo_Name$ = B
        Shared ReadOnly Property ZCantiKigo_Name_2$ = B
        Shared ReadOnly Property ZCantiKigo_Name_3$ = B
        Shared ReadOnly Property ZKaidanKanaKigou_SM$ = B
        Shared ReadOnly Property ZKaidanKanaKigou_SK$ = B
        Shared ReadOnly Property ZKaidanKanaKigou_Kanda_4$ = B
        Shared ReadOnly Property ZKaidanKanaKigou_kaidankana$ = B
        Shared ReadOnly Property ZKaidanKanaKigou_kaidankana_2$ = B
        Shared ReadOnly Property ZKaidanKanaKigou_kaidankana_V$ = B
        Shared ReadOnly Property ZSekkeiFugo_1$ = B
        Shared ReadOnly Property ZSyouryakuTukinamiFugo_F$ = B
        Shared ReadOnly Property SiyouIkkatuHeniFormName$ = B
        Shared ReadOnly Property ErrorMes_SatuZero_Name$ = B
        Shared ReadOnly Property ErrorMes_Deck_Khanon_Zero$ = B
        Shared ReadOnly Property ErrorMes_DosoEri_Name$ = B
        Shared ReadOnly Property ErrorMes_KaidanEri_Name$ = B
        Shared ReadOnly Property ErrorMes_KaidanKatuShouriEri_Name$ = B
        Shared ReadOnly Property ErrorMes_KanaEri_Name$ = B
        Shared ReadOnly Property ErrorMes_Kirikae_Name$ = B
        ' The default marks of a wall-side slab and of a stair slab (hidden texts, like ab.b.DefaultMark).
        Shared ReadOnly Property DefaultMark_Haishi$ = B
        Shared ReadOnly Property DefaultMark_Stairs$ = B
    End Class

    ''' <summary>The slab-section marks registered so far in this import (databaseKaishaku); InitConvertData empties it.</summary>
    Private SlabMarks As New HashSet(Of String)

    ''' <summary>
    ''' check True: whether the mark is still free (no slab section of this import registered it).
    ''' check False: registers the mark and returns True.
    ''' </summary>
    Private Function databaseKaishaku(ByVal mark As String, ByVal check As Boolean) As Boolean
        mark = Trim(mark)
        If check Then Return Not SlabMarks.Contains(mark)
        SlabMarks.Add(mark)
        Return True
    End Function

    ''' <summary>
    ''' The mark of a wall-side (haishi) or stair slab section: its own mark, or, when it has none
    ''' (blank, or the plain default mark ab.b.aat gave it), the default mark of its kind.
    ''' </summary>
    Private Function NewFugoName_BySec(ByVal mark As String, ByVal haishi As Boolean, ByVal stairs As Boolean, ByVal canti As Boolean) As String
        If Trim(mark) <> "" AndAlso mark <> ab.b.DefaultMark Then Return mark
        If haishi Then Return LeClassFromSTB14.DefaultMark_Haishi
        If stairs Then Return LeClassFromSTB14.DefaultMark_Stairs
        Return mark
    End Function

    ''' <summary>
    ''' Gives a slab section whose bars the file leaves incomplete the bars of the default slab table
    ''' in use (tables(tableNo), from 1; none when tableNo is below 1): the table's row of the same
    ''' mark, else its first row of the same thickness. The stairs and cantilever flags choose no
    ''' other row: the table's rows carry no such kind.
    ''' </summary>
    Private Sub SectionSyoukiFromStb14(ByVal tableNo As Integer, ByVal tables() As TblSlabHaikinCtrlxStructure,
                                       ByVal stairs As Boolean, ByVal canti As Boolean, ByRef section As SSSSTAxStructure)
        If tables Is Nothing OrElse tableNo < 1 OrElse tableNo > UBound(tables) OrElse tables(tableNo).TblSlabHaikin Is Nothing Then Exit Sub
        Dim rows() As TblSlabHaikinxStructure = tables(tableNo).TblSlabHaikin
        Dim row As TblSlabHaikinxStructure = Nothing
        For i As Integer = 1 To UBound(rows)
            If rows(i) IsNot Nothing AndAlso Trim(rows(i).Fugo) = Trim(section.Fugo) Then row = rows(i) : Exit For
        Next
        If row Is Nothing Then
            For i As Integer = 1 To UBound(rows)
                If rows(i) IsNot Nothing AndAlso rows(i).ATU = section.ATU Then row = rows(i) : Exit For
            Next
        End If
        If row Is Nothing Then Exit Sub
        section.HTyp = row.HTyp
        section.MAXUTEK = Bars(row.MAXUTEK) : section.MEUTEK = Bars(row.MEUTEK) : section.MCUTEK = Bars(row.MCUTEK)
        section.MAXDTEK = Bars(row.MAXDTEK) : section.MEDTEK = Bars(row.MEDTEK) : section.MCDTEK = Bars(row.MCDTEK)
        section.SAYUTEK = Bars(row.SAYUTEK) : section.SEUTEK = Bars(row.SEUTEK) : section.SCUTEK = Bars(row.SCUTEK)
        section.SAYDTEK = Bars(row.SAYDTEK) : section.SEDTEK = Bars(row.SEDTEK) : section.SCDTEK = Bars(row.SCDTEK)
    End Sub
    Private Function Bars(ByVal t As TblSlabHaikinxStructure.SSSSTAxTEKIN) As SSSSTAxStructure.SSSSTAxTEKIN
        Return New SSSSTAxStructure.SSSSTAxTEKIN With {.KEI1 = t.KEI1, .KEI2 = t.KEI2, .PIT = t.PIT}
    End Function

    ''' <summary>
    ''' The bar data of each slab section (rows from 1) checked against its arrangement kind and
    ''' direction (DataCheck.CheckSSSSta); its messages join the import's error list. Marks may repeat
    ''' between RC, deck and precast rows, so marks are not checked.
    ''' </summary>
    Private Sub CheckSectionFuzokuDataConsistency(ByVal sections() As SSSSTAxStructure)
        Dim errorNo(UBound(sections)) As Integer
        Dim messages As DataCheck.ReturnMessage = Nothing
        DataCheck.CheckSSSSta(sections, errorNo, messages, FugoCheck:=False)
        ConvCommon.ConvLog.ErrorList.AddRange(messages.ErrorMessage)
    End Sub

End Module
