' Validates arrays of FileFormat.WWWSTAxStructure rows, collecting messages in a ReturnMessage and
' marking each offending row in an ErrorNo array indexed like the input. CheckWWWSta and
' CheckOWWSta follow one pattern. A per-row pass from index 1 checks the name, the list-valued
' fields, the thickness and every rebar diameter/pitch group. Pairwise passes then flag duplicate
' names, and in CheckWWWSta duplicate thicknesses, using values collected during the row pass. A
' row is marked 1 for warnings and 2 for errors, and the return value summarises both message
' lists as 0 none, 1 warnings, 2 errors, 3 both.
Imports SCLIB
Imports Texts

Partial Public Class DataCheck

    ''' <summary>
    ''' 通り芯線の入力チェック
    ''' </summary>
    ''' <param name="WWWSta">チェックするターゲットデータ</param>
    ''' <param name="ErrorNo">エラーを起こしたデータの場合、番号を設定されて返される</param>
    ''' <param name="ResMessage">エラーがあった場合、メッセージを返す</param>
    ''' <param name="FugoCheck">Trueの場合、通り名文字列のチェックを行う</param>
    ''' <param name="AtuCheck">Trueの場合、通り厚のチェックを行う</param>
    ''' <param name="RefFlag">Trueの場合、通り厚サイズの有無チェックはしない</param>
    ''' <returns>0:エラーなし 1:Warningあり 2:Errorあり 3:両方</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckWWWSta(ByVal WWWSta() As FileFormat.WWWSTAxStructure,
                                       Optional ByRef ErrorNo() As Integer = Nothing,
                                       Optional ByRef ResMessage As ReturnMessage = Nothing,
                                       Optional ByVal FugoCheck As Boolean = True, Optional ByVal AtuCheck As Boolean = True, Optional ByVal RefFlag As Boolean = False) As Integer
        ' ResMessage is always replaced, so any messages the caller passed in are discarded and
        ' the counts at the end reflect only this call.
        ResMessage = New ReturnMessage
        ' The array is sized to UBound so row Z maps to ErrorNo(Z). A caller-supplied array is
        ' used as is, and rows with no finding keep whatever value it already held.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(WWWSta))

        ' Every KEI field is compared against these diameter strings by exact string equality, so
        ' an empty string or an unlisted spelling counts as invalid.
        Dim rebarDList() As String = BasicTool.RebarDiameterList(False).ToArray
        ' Accepted values for the OIB field; anything else is only a warning.
        Dim SYULst As New List(Of String) From {MsgText.SyuName1, MsgText.SyuName2, MsgText.SyuName3}
        Dim HTypLst As New List(Of String) From {MsgText.HTypName1, MsgText.HTypName2, MsgText.HTypDouble, MsgText.HTypName4}
        ' Each value list is paired with a Ref list holding the row index at the same position, so
        ' the duplicate passes after the loop can mark the original rows.
        Dim FugoList As New List(Of String)
        Dim FugoRefList As New List(Of Integer)
        Dim AtuList As New List(Of Double)
        Dim AtuRefList As New List(Of Integer)


        ' Index 0 is never examined; a one-element array (UBound 0) skips the loop, leaves the
        ' lists empty and the method returns 0.
        For Z = 1 To UBound(WWWSta)
            Dim FugoErr As Boolean = False
            Dim SizeWarn As Boolean = False

            ' With RefFlag set, empty names pass and names are not collected, so the
            ' duplicate-name pass finds nothing; the length check below still runs.
            If RefFlag = False Then
                If WWWSta(Z).Fugo = "" And FugoCheck = True Then
                    ResMessage.AddError(MsgText.RowPrefix & Z & MsgText.MsgNameEmpty)
                    FugoErr = True
                End If
                FugoList.Add(WWWSta(Z).Fugo)
                FugoRefList.Add(Z)
            End If
            '！！！通り名長チェック
            If WWWSta(Z).Fugo.Length > 32 And FugoCheck = True Then
                ' A name longer than 32 characters is an error, e.g. a 33-character name sets
                ' FugoErr even when RefFlag is True.
                ResMessage.AddError(MsgText.RowPrefix & Z & MsgText.MsgNameLength & 32 & MsgText.MsgNameLengthTail)
                FugoErr = True
            End If

            ' Unknown values here only set SizeWarn, so on their own they mark the row 1, never 2.
            If Not SYULst.Contains(WWWSta(Z).OIB) Then
                ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgSyuInvalid)
                SizeWarn = True
            End If

            ' A zero thickness sets the same FugoErr flag as name problems, so the row ends up
            ' marked 2.
            If WWWSta(Z).ATU = 0 And AtuCheck = True Then
                ResMessage.AddError(MsgText.RowPrefix & Z & MsgText.MsgAtuZero)
                FugoErr = True
            End If
            ' Thickness is collected for every row regardless of AtuCheck or RefFlag; only the
            ' duplicate-thickness pass reads it.
            AtuList.Add(WWWSta(Z).ATU)
            AtuRefList.Add(Z)

            If Not HTypLst.Contains(WWWSta(Z).HTyp) Then
                ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgHTypInvalid)
                SizeWarn = True
            End If

            ' strFuku puts the side label into each rebar message only for the double type, so
            ' other rows produce messages without a side label.
            Dim strFuku As String = ""
            If WWWSta(Z).HTyp = MsgText.HTypDouble Then
                strFuku = MsgText.LabelOuterSide
            Else
                strFuku = ""
            End If

            ' Each rebar group falls into one of three cases: a listed KEI1 with PIT above zero is
            ' complete; an empty KEI1 with PIT zero is an unused group that only warns if KEI2
            ' alone holds a listed diameter; anything else warns as an invalid KEI1 when PIT is
            ' positive, or as a missing pitch otherwise. For example, a listed KEI1 with PIT 0
            ' gives the missing-pitch warning, and an empty KEI1 with PIT 200 gives the
            ' invalid-KEI1 warning.
            If rebarDList.Contains(WWWSta(Z).TOTEK.KEI1) And WWWSta(Z).TOTEK.PIT > 0 Then
                'OK
            ElseIf WWWSta(Z).TOTEK.KEI1 = "" And WWWSta(Z).TOTEK.PIT = 0 Then
                If rebarDList.Contains(WWWSta(Z).TOTEK.KEI2) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTKei2Only)
                    SizeWarn = True
                End If
            Else
                If WWWSta(Z).TOTEK.PIT > 0 Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTKei1Invalid)
                    SizeWarn = True
                Else
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTPitMissing)
                    SizeWarn = True
                End If
            End If

            'KEI2のみチェック
            If WWWSta(Z).TOTEK.KEI2 <> "" And WWWSta(Z).TOTEK.PIT > 0 Then
                ' KEI2 is checked here only when it is filled in and the pitch is positive; an
                ' empty KEI2 is accepted, and with PIT zero KEI2 is covered by the unused-group
                ' branch above.
                If rebarDList.Contains(WWWSta(Z).TOTEK.KEI2) Then
                    'OK
                Else
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTKei2Invalid)
                    SizeWarn = True
                End If
            End If

            ' Same three-case rule as the TOTEK group, applied to YOTEK with the Y messages.
            If rebarDList.Contains(WWWSta(Z).YOTEK.KEI1) And WWWSta(Z).YOTEK.PIT > 0 Then
                'OK
            ElseIf WWWSta(Z).YOTEK.KEI1 = "" And WWWSta(Z).YOTEK.PIT = 0 Then
                If rebarDList.Contains(WWWSta(Z).YOTEK.KEI2) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYKei2Only)
                    SizeWarn = True
                End If
            Else
                If WWWSta(Z).YOTEK.PIT > 0 Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYKei1Invalid)
                    SizeWarn = True
                Else
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYPitMissing)
                    SizeWarn = True
                End If
            End If
            'KEI2のみチェック
            If WWWSta(Z).YOTEK.KEI2 <> "" And WWWSta(Z).YOTEK.PIT > 0 Then
                If rebarDList.Contains(WWWSta(Z).YOTEK.KEI2) Then
                    'OK
                Else
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYKei2Invalid)
                    SizeWarn = True
                End If
            End If

            ' Only the double type has the second pair of groups; strFuku switches to the
            ' inner-side label so these messages can be told apart from the outer-side ones.
            If WWWSta(Z).HTyp = MsgText.HTypDouble Then

                strFuku = MsgText.LabelInnerSide
                If rebarDList.Contains(WWWSta(Z).TITEK.KEI1) And WWWSta(Z).TITEK.PIT > 0 Then
                    'OK
                ElseIf WWWSta(Z).TITEK.KEI1 = "" And WWWSta(Z).TITEK.PIT = 0 Then
                    If rebarDList.Contains(WWWSta(Z).TITEK.KEI2) Then
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTKei2Only)
                        SizeWarn = True
                    End If
                Else
                    If WWWSta(Z).TITEK.PIT > 0 Then
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTKei1Invalid)
                        SizeWarn = True
                    Else
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTPitMissing)
                        SizeWarn = True
                    End If
                End If
                'KEI2のみチェック
                If WWWSta(Z).TITEK.KEI2 <> "" And WWWSta(Z).TITEK.PIT > 0 Then
                    If rebarDList.Contains(WWWSta(Z).TITEK.KEI2) Then
                        'OK
                    Else
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgTKei2Invalid)
                        SizeWarn = True
                    End If
                End If

                If rebarDList.Contains(WWWSta(Z).YITEK.KEI1) And WWWSta(Z).YITEK.PIT > 0 Then
                    'OK
                ElseIf WWWSta(Z).YITEK.KEI1 = "" And WWWSta(Z).YITEK.PIT = 0 Then
                    If rebarDList.Contains(WWWSta(Z).YITEK.KEI2) Then
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYKei2Only)
                        SizeWarn = True
                    End If
                Else
                    If WWWSta(Z).YITEK.PIT > 0 Then
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYKei1Invalid)
                        SizeWarn = True
                    Else
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYPitMissing)
                        SizeWarn = True
                    End If
                End If
                'KEI2のみチェック
                If WWWSta(Z).YITEK.KEI2 <> "" And WWWSta(Z).YITEK.PIT > 0 Then
                    If rebarDList.Contains(WWWSta(Z).YITEK.KEI2) Then
                        'OK
                    Else
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgYKei2Invalid)
                        SizeWarn = True
                    End If
                End If
            End If

            strFuku = ""
            ' Opening bars use a count instead of a pitch: a positive NUM requires a listed KEI,
            ' and NUM zero with a listed KEI warns that the count is missing. A negative NUM
            ' passes both checks, as does NUM zero with an empty or unlisted KEI.
            If WWWSta(Z).OpenTTEK.NUM > 0 Then
                If Not rebarDList.Contains(WWWSta(Z).OpenTTEK.KEI) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgOpenTKeiInvalid)
                    SizeWarn = True
                End If
            End If
            If WWWSta(Z).OpenTTEK.NUM = 0 Then
                If rebarDList.Contains(WWWSta(Z).OpenTTEK.KEI) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgOpenTNumMissing)
                    SizeWarn = True
                End If
            End If

            If WWWSta(Z).OpenYTEK.NUM > 0 Then
                If Not rebarDList.Contains(WWWSta(Z).OpenYTEK.KEI) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgOpenYKeiInvalid)
                    SizeWarn = True
                End If
            End If
            If WWWSta(Z).OpenYTEK.NUM = 0 Then
                If rebarDList.Contains(WWWSta(Z).OpenYTEK.KEI) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgOpenYNumMissing)
                    SizeWarn = True
                End If
            End If

            If WWWSta(Z).OpenNTEK.NUM > 0 Then
                If Not rebarDList.Contains(WWWSta(Z).OpenNTEK.KEI) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgOpenNKeiInvalid)
                    SizeWarn = True
                End If
            End If
            If WWWSta(Z).OpenNTEK.NUM = 0 Then
                If rebarDList.Contains(WWWSta(Z).OpenNTEK.KEI) Then
                    ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgOpenNNumMissing)
                    SizeWarn = True
                End If
            End If

            ' The error mark is assigned after the warning mark, so a row with both ends as 2; a
            ' row with neither is not written here.
            If SizeWarn Then
                ErrorNo(Z) = 1
            End If
            If FugoErr Then
                ErrorNo(Z) = 2
            End If
        Next


        ' Pairwise pass over the collected names: both rows of every equal pair are marked 2, and
        ' dupStr limits the errors to one per distinct name. For names A, B, A in rows 1 to 3,
        ' rows 1 and 3 become 2 and one message for A is added. Empty names are compared too, so
        ' two blank names also count as duplicates.
        If FugoCheck = True Then
            Dim dupStr As New List(Of String)
            For Z = 0 To FugoList.Count - 2
                For Z2 = Z + 1 To FugoList.Count - 1
                    If FugoList(Z) = FugoList(Z2) Then
                        ErrorNo(FugoRefList(Z)) = 2
                        ErrorNo(FugoRefList(Z2)) = 2
                        If Not dupStr.Contains(FugoList(Z)) Then
                            dupStr.Add(FugoList(Z))
                            ResMessage.AddError(MsgText.MsgDupNamePrefix & FugoList(Z) & MsgText.MsgDupSuffix)
                        End If
                    End If
                Next
            Next
        End If

        ' The duplicate-thickness pass runs only when AtuCheck is False, that is when the
        ' zero-thickness check above was off. Equal thicknesses in any two rows mark both rows 2
        ' and add one error per distinct value.
        If AtuCheck = False Then
            Dim dupList As New List(Of Double)
            For Z = 0 To AtuList.Count - 2
                For Z2 = Z + 1 To AtuList.Count - 1
                    If AtuList(Z) = AtuList(Z2) Then
                        ErrorNo(AtuRefList(Z)) = 2
                        ErrorNo(AtuRefList(Z2)) = 2
                        If Not dupList.Contains(AtuList(Z)) Then
                            dupList.Add(AtuList(Z))
                            ResMessage.AddError(MsgText.MsgDupAtuPrefix & AtuList(Z) & MsgText.MsgDupSuffix)
                        End If
                    End If
                Next
            Next
        End If


        ' The code comes from the message counts, not from ErrorNo: 0 errors and 2 warnings give
        ' 1, 1 error and 0 warnings give 2, and 1 error and 1 warning give 3.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Applies the same row-mark and return-code rules as CheckWWWSta but without the FugoCheck and
    ''' AtuCheck switches, so the empty-name, length and zero-thickness checks always apply. Each
    ''' row carries six rebar groups per side instead of two, and no duplicate-thickness pass is
    ''' done.
    ''' </summary>
    Public Shared Function CheckOWWSta(ByVal OWWSta() As FileFormat.WWWSTAxStructure,
                                       Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        ' As above, messages passed in are discarded, and a caller-supplied ErrorNo keeps its
        ' values for rows without findings.
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(OWWSta))

        Dim rebarDList() As String = BasicTool.RebarDiameterList(False).ToArray
        Dim SYULst As New List(Of String) From {MsgText.SyuName4, MsgText.SyuName3}
        Dim HTypLst As New List(Of String) From {MsgText.HTypName1, MsgText.HTypName2, MsgText.HTypDouble, MsgText.HTypName4}
        Dim FugoList As New List(Of String)
        Dim FugoRefList As New List(Of Integer)

        For Z = 1 To UBound(OWWSta)
            Dim FugoErr As Boolean = False
            Dim SizeWarn As Boolean = False
            If RefFlag = False Then
                If OWWSta(Z).Fugo = "" Then
                    ResMessage.AddError(MsgText.RowPrefix & Z & MsgText.MsgNameEmpty)
                    FugoErr = True
                End If
                FugoList.Add(OWWSta(Z).Fugo)
                FugoRefList.Add(Z)
            End If
            '！！！通り名長チェック
            If OWWSta(Z).Fugo.Length > 32 Then
                ResMessage.AddError(MsgText.RowPrefix & Z & MsgText.MsgNameLength & 32 & MsgText.MsgNameLengthTail)
                FugoErr = True
            End If

            ' Here the SYU field is compared against a list of two names, whereas CheckWWWSta
            ' compares OIB against three.
            If Not SYULst.Contains(OWWSta(Z).SYU) Then
                ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgSyuInvalid)
                SizeWarn = True
            End If

            If OWWSta(Z).ATU = 0 Then
                ResMessage.AddError(MsgText.RowPrefix & Z & MsgText.MsgAtuZero)
                FugoErr = True
            End If

            If Not HTypLst.Contains(OWWSta(Z).HTyp) Then
                ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.MsgHTypInvalid)
                SizeWarn = True
            End If

            ' Every Select Case branch overwrites these locals, so no value from one group carries
            ' into the next; flg selects which of the six groups is loaded.
            Dim strFuku As String = ""
            Dim KEI1 As String = ""
            Dim KEI2 As String = ""
            Dim PIT As Double = 0
            Dim flg As Integer = 0

            ' Outer groups are checked for every row regardless of HTyp; T1 to T3 and Y1 to Y3 map
            ' to flg 1 to 6 and to Suffix1 to Suffix6 in the messages.
            For flg = 1 To 6
                ' The prefix is rebuilt at the top of each pass because the Select Case appends a
                ' group suffix to it; without the reset the suffixes would accumulate, e.g. the
                ' third group would carry all three.
                If OWWSta(Z).HTyp = MsgText.HTypDouble Then
                    strFuku = MsgText.LabelOuter
                Else
                    strFuku = ""
                End If

                Select Case flg
                    Case 1
                        KEI1 = OWWSta(Z).T1OTEK.KEI1
                        KEI2 = OWWSta(Z).T1OTEK.KEI2
                        PIT = OWWSta(Z).T1OTEK.PIT
                        strFuku &= MsgText.Suffix1
                    Case 2
                        KEI1 = OWWSta(Z).T2OTEK.KEI1
                        KEI2 = OWWSta(Z).T2OTEK.KEI2
                        PIT = OWWSta(Z).T2OTEK.PIT
                        strFuku &= MsgText.Suffix2
                    Case 3
                        KEI1 = OWWSta(Z).T3OTEK.KEI1
                        KEI2 = OWWSta(Z).T3OTEK.KEI2
                        PIT = OWWSta(Z).T3OTEK.PIT
                        strFuku &= MsgText.Suffix3
                    Case 4
                        KEI1 = OWWSta(Z).Y1OTEK.KEI1
                        KEI2 = OWWSta(Z).Y1OTEK.KEI2
                        PIT = OWWSta(Z).Y1OTEK.PIT
                        strFuku &= MsgText.Suffix4
                    Case 5
                        KEI1 = OWWSta(Z).Y2OTEK.KEI1
                        KEI2 = OWWSta(Z).Y2OTEK.KEI2
                        PIT = OWWSta(Z).Y2OTEK.PIT
                        strFuku &= MsgText.Suffix5
                    Case 6
                        KEI1 = OWWSta(Z).Y3OTEK.KEI1
                        KEI2 = OWWSta(Z).Y3OTEK.KEI2
                        PIT = OWWSta(Z).Y3OTEK.PIT
                        strFuku &= MsgText.Suffix6
                End Select

                'KEI1Pit
                If rebarDList.Contains(KEI1) And PIT > 0 Then
                    'OK
                ElseIf KEI1 = "" And PIT = 0 Then
                    ' Same three-case rule as in CheckWWWSta: this warning fires only when the
                    ' group has no KEI1 and no pitch but KEI2 holds a listed diameter.
                    If rebarDList.Contains(KEI2) Then
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgKei2Only)
                        SizeWarn = True
                    End If
                Else
                    If PIT > 0 Then
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgKei1Invalid)
                        SizeWarn = True
                    Else
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgPitMissing)
                        SizeWarn = True
                    End If
                End If

                ' KEI2 is validated only when it is set and the pitch is positive; an empty KEI2
                ' is accepted.
                If KEI2 <> "" And PIT > 0 Then
                    If rebarDList.Contains(KEI2) Then
                        'OK
                    Else
                        ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgKei2Invalid)
                        SizeWarn = True
                    End If
                End If
            Next

            ' Inner groups are checked only for the double type; each pass restarts from the inner
            ' label and then adds the same group suffix as the outer groups.
            If OWWSta(Z).HTyp = MsgText.HTypDouble Then
                For flg = 1 To 6
                    strFuku = MsgText.LabelInner

                    Select Case flg
                        Case 1
                            KEI1 = OWWSta(Z).T1ITEK.KEI1
                            KEI2 = OWWSta(Z).T1ITEK.KEI2
                            PIT = OWWSta(Z).T1ITEK.PIT
                            strFuku &= MsgText.Suffix1
                        Case 2
                            KEI1 = OWWSta(Z).T2ITEK.KEI1
                            KEI2 = OWWSta(Z).T2ITEK.KEI2
                            PIT = OWWSta(Z).T2ITEK.PIT
                            strFuku &= MsgText.Suffix2
                        Case 3
                            KEI1 = OWWSta(Z).T3ITEK.KEI1
                            KEI2 = OWWSta(Z).T3ITEK.KEI2
                            PIT = OWWSta(Z).T3ITEK.PIT
                            strFuku &= MsgText.Suffix3
                        Case 4
                            KEI1 = OWWSta(Z).Y1ITEK.KEI1
                            KEI2 = OWWSta(Z).Y1ITEK.KEI2
                            PIT = OWWSta(Z).Y1ITEK.PIT
                            strFuku &= MsgText.Suffix4
                        Case 5
                            KEI1 = OWWSta(Z).Y2ITEK.KEI1
                            KEI2 = OWWSta(Z).Y2ITEK.KEI2
                            PIT = OWWSta(Z).Y2ITEK.PIT
                            strFuku &= MsgText.Suffix5
                        Case 6
                            KEI1 = OWWSta(Z).Y3ITEK.KEI1
                            KEI2 = OWWSta(Z).Y3ITEK.KEI2
                            PIT = OWWSta(Z).Y3ITEK.PIT
                            strFuku &= MsgText.Suffix6
                    End Select

                    'KEI1Pit
                    If rebarDList.Contains(KEI1) And PIT > 0 Then
                        'OK
                    ElseIf KEI1 = "" And PIT = 0 Then
                        If rebarDList.Contains(KEI2) Then
                            ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgKei2Only)
                            SizeWarn = True
                        End If
                    Else
                        If PIT > 0 Then
                            ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgKei1Invalid)
                            SizeWarn = True
                        Else
                            ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgPitMissing)
                            SizeWarn = True
                        End If
                    End If

                    If KEI2 <> "" And PIT > 0 Then
                        If rebarDList.Contains(KEI2) Then
                            'OK
                        Else
                            ResMessage.AddWarning(MsgText.RowPrefix & Z & MsgText.Separator & strFuku & MsgText.MsgKei2Invalid)
                            SizeWarn = True
                        End If
                    End If
                Next

            End If


            ' Same marking order as in CheckWWWSta: errors override warnings.
            If SizeWarn Then
                ErrorNo(Z) = 1
            End If
            If FugoErr Then
                ErrorNo(Z) = 2
            End If
        Next


        ' Duplicate names are always checked here; with RefFlag set, FugoList is empty and the
        ' loops do not run.
        Dim dupStr As New List(Of String)
        For Z = 0 To FugoList.Count - 2
            For Z2 = Z + 1 To FugoList.Count - 1
                If FugoList(Z) = FugoList(Z2) Then
                    ErrorNo(FugoRefList(Z)) = 2
                    ErrorNo(FugoRefList(Z2)) = 2
                    If Not dupStr.Contains(FugoList(Z)) Then
                        dupStr.Add(FugoList(Z))
                        ResMessage.AddError(MsgText.MsgDupNamePrefix & FugoList(Z) & MsgText.MsgDupSuffix)
                    End If
                End If
            Next
        Next

        ' Same mapping of message counts to 0 to 3 as in CheckWWWSta.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            Return 0
        End If
    End Function

End Class
