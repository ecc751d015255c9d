' Validates an array of section records from index 1 upward, writes warnings and errors into a
' ReturnMessage, and marks each faulty index in ErrorNo. For each record it checks Fugo, SYU, ATU,
' HTyp and HOKO. It then checks each rebar group's KEI1, KEI2 and PIT, and HTyp and HOKO decide
' which groups are checked. It also fills empty MAXUTEK, MAXDTEK, SAYUTEK and SAYDTEK groups from
' their ME and SE counterparts, writing straight into the caller's array. After the loop, pairwise
' scans over the collected Fugo and ATU lists flag repeats, and the return code is chosen from
' which message lists are non-empty.
Option Strict Off
Option Explicit On

Imports SBIMtool
Imports System.Linq

Partial Public Class DataCheck

    ''' <summary>断面データの整合性チェック</summary>
    ''' <param name="SSSSta">[In]断面データ</param>
    ''' <param name="ErrorNo">[Out]エラーのある断面データ配列番号に1(警告)または2(エラー)をセット</param>
    ''' <param name="ResMessage">[Out]エラーメッセージ</param>
    ''' <param name="FugoCheck">[In]符号重複チェックフラグ True:する false:しない</param>
    ''' <param name="AtuCheck">[In]厚さ重複チェックフラグ True:する false:しない</param>
    ''' <param name="RefFlag">[In]断面参照時のチェック True:参照時 False:通常時</param>
    ''' <returns>0:エラーなし 1:警告のみ 2:エラーのみ 3:警告とエラー</returns>
    Public Shared Function CheckSSSSta(SSSSta() As FileFormat.SSSSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal FugoCheck As Boolean = True, Optional ByVal AtuCheck As Boolean = True, Optional RefFlag As Boolean = False) As Integer

        ' Any ReturnMessage the caller passed in is replaced, so messages from earlier calls are
        ' never kept.
        ResMessage = New ReturnMessage
        ' ErrorNo is sized only when the caller gives none. A caller-supplied array is used as is,
        ' and entries this call does not set keep their previous values.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(SSSSta))

        Dim RET As Integer

        ' The valid-diameter list is built once and used for every Contains test below. A KEI1 or
        ' KEI2 counts as valid only if it matches an entry here exactly.
        Dim DefRebarDiameter As String() = BasicTool.RebarDiameterList(False).ToArray()
        ' HTyp must equal one of these three values, or a warning is added. Later branches compare
        ' HTyp against the first and third of them.
        Dim tensionTyp As New List(Of String)(New String() {ab.di.Β(), ab.di.amc(), ab.di.aig()})

        ' HOKO must equal one of these two values. Many later branches pick which rebar groups to
        ' check by comparing HOKO with each of them.
        Dim hjCList As New List(Of String)(New String() {ab.di.apj(), ab.di.alx()})


        ' Each list is paired with a list of record indexes so the duplicate scans after the loop
        ' can mark the right ErrorNo entries. When RefFlag is False, FugoList and AtuList grow by
        ' one item per record, so the same position refers to the same record in both.
        Dim FugoList As New List(Of String)()
        Dim FugoListNumber As New List(Of Integer)()
        Dim AtuList As New List(Of Double)()
        Dim AtuListNumber As New List(Of Integer)()

        ' Index 0 is never checked and never flagged, so records start at 1.
        For i = 1 To UBound(SSSSta)
            ' sm collects errors and ss collects warnings for this record only. They are turned
            ' into the ErrorNo value at the end of the iteration.
            Dim sm As Boolean = False
            Dim ss As Boolean = False
            If RefFlag = False Then
                ' In reference mode (RefFlag True), the empty-Fugo check is skipped and Fugo is
                ' not collected. That leaves FugoList empty, so the duplicate scans after the loop
                ' find nothing.
                If SSSSta(i).Fugo = "" And FugoCheck = True Then
                    ResMessage.AddError(ab.di.Јм() & CStr(i) & ab.di.Јн())
                    sm = True
                End If
                FugoList.Add(SSSSta(i).Fugo)
                FugoListNumber.Add(i)
            End If

            ' The 32-character limit is tested even in reference mode, but only when FugoCheck is
            ' on. For example, a 33-character Fugo is an error.
            If SSSSta(i).Fugo.Length > 32 And FugoCheck = True Then
                ResMessage.AddError(ab.di.Јм() & CStr(i) & ab.di.Јо() & 32 & ab.di.Јп())
                sm = True
            End If

            ' An empty SYU is only a warning, not an error.
            If SSSSta(i).SYU = "" Then
                ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љα())
                ss = True
            End If

            ' A zero ATU is an error only when AtuCheck is on. ATU is collected below whatever its
            ' value, for the thickness scan.
            If SSSSta(i).ATU = 0 And AtuCheck = True Then
                ResMessage.AddError(ab.di.Јм() & CStr(i) & ab.di.Љβ())
                sm = True
            End If

            AtuList.Add(SSSSta(i).ATU)
            AtuListNumber.Add(i)

            ' HTyp and HOKO outside their allowed lists give warnings, and checking goes on. Later
            ' branches then treat such a record as "not equal" to every compared value.
            If Not tensionTyp.Contains(SSSSta(i).HTyp) Then
                ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љγ())
                ss = True
            End If

            If Not hjCList.Contains(SSSSta(i).HOKO) Then
                ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љδ())
                ss = True
            End If
            ' txtH is the group label placed inside each rebar warning. It is rebuilt before each
            ' block of groups from HOKO and then HTyp, so the same message ending names the right
            ' group.
            Dim txtH As String = ""

            If SSSSta(i).HOKO = ab.di.alx() Then
                txtH = ab.di.Љε()
            Else
                txtH = ab.di.Љζ()
            End If

            If SSSSta(i).HTyp = ab.di.Β() Then
                txtH += ab.di.Љη()
            Else
                txtH += ab.di.Љθ()
            End If


            ' The first rebar group is accepted when KEI1 is a listed diameter and PIT is
            ' positive. Otherwise one of three cases below picks the message.
            If Not (DefRebarDiameter.Contains(SSSSta(i).MEUTEK.KEI1) And SSSSta(i).MEUTEK.PIT > 0) Then
                ' With KEI1 empty and PIT zero, the group counts as unused, and a warning comes
                ' only if KEI2 is still a listed diameter. For example, KEI1 "", PIT 0 and a valid
                ' KEI2 gives a warning, while an empty KEI2 gives none.
                If SSSSta(i).MEUTEK.KEI1 = "" And SSSSta(i).MEUTEK.PIT = 0 Then
                    If DefRebarDiameter.Contains(SSSSta(i).MEUTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љι())
                        ss = True
                    End If
                ElseIf SSSSta(i).MEUTEK.PIT > 0 Then
                    ' PIT is positive, so the failure must be that KEI1 is not a listed diameter.
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љκ())
                    ss = True
                Else
                    ' This branch covers a non-empty KEI1 with PIT of zero or less, and also an
                    ' empty KEI1 with a negative PIT.
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љλ())
                    ss = True
                End If
            End If

            ' KEI2 is optional, but a group with a positive pitch that gives a KEI2 must use a
            ' listed diameter.
            If SSSSta(i).MEUTEK.KEI2 <> "" And SSSSta(i).MEUTEK.PIT > 0 Then
                If Not DefRebarDiameter.Contains(SSSSta(i).MEUTEK.KEI2) Then
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љμ())
                    ss = True
                End If
            End If


            ' The second group repeats the same three-case test as the first, with its own message
            ' endings.
            If Not (DefRebarDiameter.Contains(SSSSta(i).MCUTEK.KEI1) And SSSSta(i).MCUTEK.PIT > 0) Then
                If SSSSta(i).MCUTEK.KEI1 = "" And SSSSta(i).MCUTEK.PIT = 0 Then
                    If DefRebarDiameter.Contains(SSSSta(i).MCUTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љν())
                        ss = True
                    End If
                ElseIf SSSSta(i).MCUTEK.PIT > 0 Then
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љξ())
                    ss = True
                Else
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љο())
                    ss = True
                End If
            End If

            If SSSSta(i).MCUTEK.KEI2 <> "" And SSSSta(i).MCUTEK.PIT > 0 Then
                If Not DefRebarDiameter.Contains(SSSSta(i).MCUTEK.KEI2) Then
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љπ())
                    ss = True
                End If
            End If

            ' The label is rebuilt here because txtH was changed by the HTyp step above. Without
            ' the reset, the labels would pile up.
            If SSSSta(i).HOKO = ab.di.alx() Then
                txtH = ab.di.Љε()
            Else
                txtH = ab.di.Љζ()
            End If

            ' MEDTEK and MCDTEK are checked only when HTyp is not the first allowed value. Their
            ' label gets a different suffix from the MEUTEK and MCUTEK one.
            If SSSSta(i).HTyp <> ab.di.Β() Then
                txtH += ab.di.Љρ()

                '第1主鉄筋断面データ1
                If Not (DefRebarDiameter.Contains(SSSSta(i).MEDTEK.KEI1) And SSSSta(i).MEDTEK.PIT > 0) Then
                    If SSSSta(i).MEDTEK.KEI1 = "" And SSSSta(i).MEDTEK.PIT = 0 Then
                        If DefRebarDiameter.Contains(SSSSta(i).MEDTEK.KEI2) Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љι())
                            ss = True
                        End If
                    ElseIf SSSSta(i).MEDTEK.PIT > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љκ())
                        ss = True
                    Else
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љλ())
                        ss = True
                    End If
                End If

                '第1主鉄筋断面データ2
                If SSSSta(i).MEDTEK.KEI2 <> "" And SSSSta(i).MEDTEK.PIT > 0 Then
                    If Not DefRebarDiameter.Contains(SSSSta(i).MEDTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љμ())
                        ss = True
                    End If
                End If

                '第2主鉄筋断面データ1
                If Not (DefRebarDiameter.Contains(SSSSta(i).MCDTEK.KEI1) And SSSSta(i).MCDTEK.PIT > 0) Then
                    If SSSSta(i).MCDTEK.KEI1 = "" And SSSSta(i).MCDTEK.PIT = 0 Then
                        If DefRebarDiameter.Contains(SSSSta(i).MCDTEK.KEI2) Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љν())
                            ss = True
                        End If
                    ElseIf SSSSta(i).MCDTEK.PIT > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љξ())
                        ss = True
                    Else
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љο())
                        ss = True
                    End If
                End If

                '第2主鉄筋断面データ2
                If SSSSta(i).MCDTEK.KEI2 <> "" And SSSSta(i).MCDTEK.PIT > 0 Then
                    If Not DefRebarDiameter.Contains(SSSSta(i).MCDTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љπ())
                        ss = True
                    End If
                End If
            End If

            ' The label for the SE and SC groups uses a different HOKO text than the one for the
            ' ME and MC groups.
            If SSSSta(i).HOKO = ab.di.alx() Then
                txtH = ab.di.Љς()
            Else
                txtH = ab.di.Љζ()
            End If

            ' The HTyp suffix is added only when HOKO is not the first allowed value. When HOKO is
            ' the first value, the block below is skipped anyway.
            If SSSSta(i).HTyp = ab.di.Β() Then
                If SSSSta(i).HOKO <> ab.di.apj() Then txtH += ab.di.Љη()
            Else
                If SSSSta(i).HOKO <> ab.di.apj() Then txtH += ab.di.Љθ()
            End If

            ' SEUTEK and SCUTEK are validated only when HOKO differs from the first allowed value.
            ' They use the same three-case test and the same message endings as MEUTEK and MCUTEK.
            If SSSSta(i).HOKO <> ab.di.apj() Then
                If Not (DefRebarDiameter.Contains(SSSSta(i).SEUTEK.KEI1) And SSSSta(i).SEUTEK.PIT > 0) Then
                    If SSSSta(i).SEUTEK.KEI1 = "" And SSSSta(i).SEUTEK.PIT = 0 Then
                        If DefRebarDiameter.Contains(SSSSta(i).SEUTEK.KEI2) Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љι())
                            ss = True
                        End If
                    ElseIf SSSSta(i).SEUTEK.PIT > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љκ())
                        ss = True
                    Else
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љλ())
                        ss = True
                    End If
                End If

                If SSSSta(i).SEUTEK.KEI2 <> "" And SSSSta(i).SEUTEK.PIT > 0 Then
                    If Not DefRebarDiameter.Contains(SSSSta(i).SEUTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љμ())
                        ss = True
                    End If
                End If

                If Not (DefRebarDiameter.Contains(SSSSta(i).SCUTEK.KEI1) And SSSSta(i).SCUTEK.PIT > 0) Then
                    If SSSSta(i).SCUTEK.KEI1 = "" And SSSSta(i).SCUTEK.PIT = 0 Then
                        If DefRebarDiameter.Contains(SSSSta(i).SCUTEK.KEI2) Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љν())
                            ss = True
                        End If
                    ElseIf SSSSta(i).SCUTEK.PIT > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љξ())
                        ss = True
                    Else
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љο())
                        ss = True
                    End If
                End If

                If SSSSta(i).SCUTEK.KEI2 <> "" And SSSSta(i).SCUTEK.PIT > 0 Then
                    If Not DefRebarDiameter.Contains(SSSSta(i).SCUTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љπ())
                        ss = True
                    End If
                End If
            End If

            ' The label is reset again so that the suffix added below is the only HTyp text in it.
            If SSSSta(i).HOKO = ab.di.alx() Then
                txtH = ab.di.Љς()
            Else
                txtH = ab.di.Љζ()
            End If

            ' SEDTEK and SCDTEK need both conditions: HTyp is not the first allowed value, and
            ' HOKO is not the first allowed value.
            If SSSSta(i).HTyp <> ab.di.Β() AndAlso SSSSta(i).HOKO <> ab.di.apj() Then
                txtH += ab.di.Љρ()

                '第1引張鉄筋断面データ1
                If Not (DefRebarDiameter.Contains(SSSSta(i).SEDTEK.KEI1) And SSSSta(i).SEDTEK.PIT > 0) Then
                    If SSSSta(i).SEDTEK.KEI1 = "" And SSSSta(i).SEDTEK.PIT = 0 Then
                        If DefRebarDiameter.Contains(SSSSta(i).SEDTEK.KEI2) Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љι())
                            ss = True
                        End If
                    ElseIf SSSSta(i).SEDTEK.PIT > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љκ())
                        ss = True
                    Else
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љλ())
                        ss = True
                    End If
                End If

                '第1引張鉄筋断面データ2
                If SSSSta(i).SEDTEK.KEI2 <> "" And SSSSta(i).SEDTEK.PIT > 0 Then
                    If Not DefRebarDiameter.Contains(SSSSta(i).SEDTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љμ())
                        ss = True
                    End If
                End If

                '第2引張鉄筋断面データ1
                If Not (DefRebarDiameter.Contains(SSSSta(i).SCDTEK.KEI1) And SSSSta(i).SCDTEK.PIT > 0) Then
                    If SSSSta(i).SCDTEK.KEI1 = "" And SSSSta(i).SCDTEK.PIT = 0 Then
                        If DefRebarDiameter.Contains(SSSSta(i).SCDTEK.KEI2) Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љν())
                            ss = True
                        End If
                    ElseIf SSSSta(i).SCDTEK.PIT > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љξ())
                        ss = True
                    Else
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љο())
                        ss = True
                    End If
                End If

                '第2引張鉄筋断面データ2
                If SSSSta(i).SCDTEK.KEI2 <> "" And SSSSta(i).SCDTEK.PIT > 0 Then
                    If Not DefRebarDiameter.Contains(SSSSta(i).SCDTEK.KEI2) Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉΑ() & txtH & ab.di.Љπ())
                        ss = True
                    End If
                End If

            End If

            ' For the third allowed HTyp, every used group must have a KEI2. Each of MEUTEK,
            ' MEDTEK, MCUTEK and MCDTEK needs one, and MAXUTEK and MAXDTEK need one only if they
            ' have a KEI1 or a positive PIT. Any gap gives a single warning.
            If SSSSta(i).HTyp = ab.di.aig() Then
                Dim chk As Boolean = True
                If SSSSta(i).HOKO = ab.di.apj() Then
                    If SSSSta(i).MEUTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).MEDTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).MCUTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).MCDTEK.KEI2 = "" Then chk = False
                    If (SSSSta(i).MAXUTEK.KEI1 <> "" Or SSSSta(i).MAXUTEK.PIT > 0) AndAlso SSSSta(i).MAXUTEK.KEI2 = "" Then chk = False
                    If (SSSSta(i).MAXDTEK.KEI1 <> "" Or SSSSta(i).MAXDTEK.PIT > 0) AndAlso SSSSta(i).MAXDTEK.KEI2 = "" Then chk = False
                Else
                    ' When HOKO is not the first allowed value, the SE and SC groups are added to
                    ' the KEI2 check, and SAYUTEK and SAYDTEK are optional in the same way as the
                    ' MAX groups.
                    If SSSSta(i).MEUTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).MEDTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).MCUTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).MCDTEK.KEI2 = "" Then chk = False
                    If (SSSSta(i).MAXUTEK.KEI1 <> "" Or SSSSta(i).MAXUTEK.PIT > 0) AndAlso SSSSta(i).MAXUTEK.KEI2 = "" Then chk = False
                    If (SSSSta(i).MAXDTEK.KEI1 <> "" Or SSSSta(i).MAXDTEK.PIT > 0) AndAlso SSSSta(i).MAXDTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).SEUTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).SEDTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).SCUTEK.KEI2 = "" Then chk = False
                    If SSSSta(i).SCDTEK.KEI2 = "" Then chk = False
                    If (SSSSta(i).SAYUTEK.KEI1 <> "" Or SSSSta(i).SAYUTEK.PIT > 0) AndAlso SSSSta(i).SAYUTEK.KEI2 = "" Then chk = False
                    If (SSSSta(i).SAYDTEK.KEI1 <> "" Or SSSSta(i).SAYDTEK.PIT > 0) AndAlso SSSSta(i).SAYDTEK.KEI2 = "" Then chk = False
                End If
                ' This test runs before the fallback copy below, so it sees the MAX and SAY groups
                ' as the caller supplied them.
                If chk = False Then
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љσ())
                    ss = True
                End If
            End If

            ' If a MAX or SAY group has no KEI1 or a zero PIT, all three of its fields are
            ' overwritten from the matching ME or SE group. The array element is changed in place,
            ' so the caller sees the filled values. For example, MAXUTEK with KEI1 "" and PIT 200
            ' is replaced entirely by MEUTEK.
            If SSSSta(i).MAXUTEK.KEI1 = "" Or SSSSta(i).MAXUTEK.PIT = 0 Then
                SSSSta(i).MAXUTEK.KEI1 = SSSSta(i).MEUTEK.KEI1
                SSSSta(i).MAXUTEK.KEI2 = SSSSta(i).MEUTEK.KEI2
                SSSSta(i).MAXUTEK.PIT = SSSSta(i).MEUTEK.PIT
            End If

            If SSSSta(i).MAXDTEK.KEI1 = "" Or SSSSta(i).MAXDTEK.PIT = 0 Then
                SSSSta(i).MAXDTEK.KEI1 = SSSSta(i).MEDTEK.KEI1
                SSSSta(i).MAXDTEK.KEI2 = SSSSta(i).MEDTEK.KEI2
                SSSSta(i).MAXDTEK.PIT = SSSSta(i).MEDTEK.PIT
            End If

            ' The SAY groups are filled the same way whatever HOKO is, even when the SE groups
            ' were not validated above.
            If SSSSta(i).SAYUTEK.KEI1 = "" Or SSSSta(i).SAYUTEK.PIT = 0 Then
                SSSSta(i).SAYUTEK.KEI1 = SSSSta(i).SEUTEK.KEI1
                SSSSta(i).SAYUTEK.KEI2 = SSSSta(i).SEUTEK.KEI2
                SSSSta(i).SAYUTEK.PIT = SSSSta(i).SEUTEK.PIT
            End If


            If SSSSta(i).SAYDTEK.KEI1 = "" Or SSSSta(i).SAYDTEK.PIT = 0 Then
                SSSSta(i).SAYDTEK.KEI1 = SSSSta(i).SEDTEK.KEI1
                SSSSta(i).SAYDTEK.KEI2 = SSSSta(i).SEDTEK.KEI2
                SSSSta(i).SAYDTEK.PIT = SSSSta(i).SEDTEK.PIT
            End If

            ' isErrFE is set when at least one ME group, or an SE group when HOKO is the second
            ' allowed value, has a listed KEI1 and a non-zero PIT. Only then are the MC and SC
            ' groups checked for completeness.
            Dim isErrFE As Boolean = False
            If DefRebarDiameter.Contains(SSSSta(i).MEUTEK.KEI1) And SSSSta(i).MEUTEK.PIT <> 0 Then isErrFE = True
            If DefRebarDiameter.Contains(SSSSta(i).MEDTEK.KEI1) And SSSSta(i).MEDTEK.PIT <> 0 Then isErrFE = True
            If SSSSta(i).HOKO = ab.di.alx() Then
                If DefRebarDiameter.Contains(SSSSta(i).SEUTEK.KEI1) And SSSSta(i).SEUTEK.PIT <> 0 Then isErrFE = True
                If DefRebarDiameter.Contains(SSSSta(i).SEDTEK.KEI1) And SSSSta(i).SEDTEK.PIT <> 0 Then isErrFE = True
            End If

            ' Once such a group is present, there must be a companion MC or SC group. A group
            ' counts as started if it has either a listed KEI1 or a positive PIT.
            If isErrFE Then

                Dim isErrFF As Boolean = False
                If DefRebarDiameter.Contains(SSSSta(i).MCUTEK.KEI1) OrElse SSSSta(i).MCUTEK.PIT > 0 Then isErrFF = True

                ' MCDTEK and SCDTEK count only when HTyp is not the first allowed value, in line
                ' with the earlier blocks that check them.
                If SSSSta(i).HTyp <> ab.di.Β() Then
                    If DefRebarDiameter.Contains(SSSSta(i).MCDTEK.KEI1) OrElse SSSSta(i).MCDTEK.PIT > 0 Then isErrFF = True
                End If
                If SSSSta(i).HOKO = ab.di.alx() Then


                    If DefRebarDiameter.Contains(SSSSta(i).SCUTEK.KEI1) OrElse SSSSta(i).SCUTEK.PIT > 0 Then isErrFF = True
                    If SSSSta(i).HTyp <> ab.di.Β() Then
                        If DefRebarDiameter.Contains(SSSSta(i).SCDTEK.KEI1) OrElse SSSSta(i).SCDTEK.PIT > 0 Then isErrFF = True
                    End If

                End If

                ' If no companion group is started at all, one summary warning is given. Otherwise
                ' each companion group that is half-filled is named below.
                If Not isErrFF Then
                    ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љτ())
                    ss = True
                Else
                    ' txtH1 is added only for the second HOKO value. txtH2 names the upper group
                    ' and is switched later to name the lower group.
                    Dim txtH1 As String = ""
                    If SSSSta(i).HOKO = ab.di.alx() Then
                        txtH1 = ab.di.Љυ()
                    End If
                    Dim txtH2 As String = ""
                    If SSSSta(i).HTyp = ab.di.Β() Then
                        txtH2 = ab.di.Љφ()
                    Else
                        txtH2 = ab.di.Љχ()
                    End If
                    ' chkStr collects what is missing, joined by a separator. For example, an
                    ' invalid KEI1 with PIT 0 gives the diameter text, then the separator, then
                    ' the pitch text. A valid KEI1 with PIT 0 gives only the pitch text.
                    Dim chkStr As String = ""
                    If Not DefRebarDiameter.Contains(SSSSta(i).MCUTEK.KEI1) Then
                        chkStr = ab.di.Љψ()
                    End If
                    ' A negative PIT does not count as missing here, though it never made the
                    ' group count as started either.
                    If SSSSta(i).MCUTEK.PIT = 0 Then
                        If chkStr <> "" Then chkStr += ab.di.Љω()
                        chkStr += ab.di.Љϊ()
                    End If
                    If chkStr <> "" Then
                        ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љϋ() & txtH1 & txtH2 & ab.di.Љό() & chkStr & ab.di.Љύ())
                        ss = True
                    End If
                    ' The lower MC group is checked only when HTyp is not the first allowed value.
                    ' txtH2 and chkStr are reset before it.
                    If SSSSta(i).HTyp <> ab.di.Β() Then

                        txtH2 = ab.di.Љώ()
                        chkStr = ""
                        If Not DefRebarDiameter.Contains(SSSSta(i).MCDTEK.KEI1) Then
                            chkStr = ab.di.Љψ()
                        End If
                        If SSSSta(i).MCDTEK.PIT = 0 Then
                            If chkStr <> "" Then chkStr += ab.di.Љω()
                            chkStr += ab.di.Љϊ()
                        End If

                        If chkStr <> "" Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.Љϋ() & txtH1 & txtH2 & ab.di.Љό() & chkStr & ab.di.Љύ())
                            ss = True
                        End If
                    End If

                    ' The SC groups are checked only for the second HOKO value. They use the same
                    ' missing-part test, but with a different message prefix and no txtH1.
                    If SSSSta(i).HOKO = ab.di.alx() Then
                        If SSSSta(i).HTyp = ab.di.Β() Then
                            txtH2 = ab.di.Љφ()
                        Else
                            txtH2 = ab.di.Љχ()
                        End If

                        chkStr = ""
                        If Not DefRebarDiameter.Contains(SSSSta(i).SCUTEK.KEI1) Then
                            chkStr = ab.di.Љψ()
                        End If
                        If SSSSta(i).SCUTEK.PIT = 0 Then
                            If chkStr <> "" Then chkStr += ab.di.Љω()
                            chkStr += ab.di.Љϊ()
                        End If
                        If chkStr <> "" Then
                            ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉЁ() & txtH2 & ab.di.Љό() & chkStr & ab.di.Љύ())
                            ss = True
                        End If
                        If SSSSta(i).HTyp <> ab.di.Β() Then

                            txtH2 = ab.di.Љώ()
                            chkStr = ""
                            If Not DefRebarDiameter.Contains(SSSSta(i).SCDTEK.KEI1) Then
                                chkStr = ab.di.Љψ()
                            End If
                            If SSSSta(i).SCDTEK.PIT = 0 Then
                                If chkStr <> "" Then chkStr += ab.di.Љω()
                                chkStr += ab.di.Љϊ()
                            End If

                            If chkStr <> "" Then
                                ResMessage.AddWarning(ab.di.Јм() & CStr(i) & ab.di.ЉЁ() & txtH2 & ab.di.Љό() & chkStr & ab.di.Љύ())
                                ss = True
                            End If
                        End If
                    End If
                End If
            End If

            ' The error flag is tested second, so a record with both errors and warnings ends up
            ' as 2.
            If ss Then
                ErrorNo(i) = 1
            End If
            If sm Then
                ErrorNo(i) = 2
            End If

        Next

        '同一符号がある場合はエラー
        If FugoCheck = True Then
            ' FugoListSame makes sure each repeated Fugo is reported once. Every record that
            ' shares it is still marked 2. For example, Fugo values A, B, A flag records 1 and 3
            ' with a single message.
            Dim FugoListSame As New List(Of String)()
            ' Every pair is compared once, with j2 always after j1. Two empty Fugo values also
            ' count as equal here.
            For j1 As Integer = 0 To FugoList.Count - 2
                For j2 As Integer = j1 + 1 To FugoList.Count - 1
                    If FugoList(j1) = FugoList(j2) Then
                        ErrorNo(FugoListNumber(j1)) = 2
                        ErrorNo(FugoListNumber(j2)) = 2
                        If Not FugoListSame.Contains(FugoList(j1)) Then
                            FugoListSame.Add(FugoList(j1))
                            ResMessage.AddError(ab.di.Јђ() & FugoList(j1) & ab.di.Јѓ())

                        End If


                    End If
                Next
            Next
        End If

        '同一厚さがある場合はエラー

        If AtuCheck = False And RefFlag = False Then
            ' This scan runs only when AtuCheck is False and RefFlag is False. In that case
            ' FugoList and AtuList have the same length and are in step, so the same index refers
            ' to the same record in both.
            Dim AtuListSame As New List(Of Double)()
            For j1 As Integer = 0 To AtuList.Count - 2
                For j2 As Integer = j1 + 1 To AtuList.Count - 1
                    ' A pair is a duplicate only when ATU and Fugo are both equal. For example,
                    ' two records with ATU 200 but different Fugo are not flagged.
                    If AtuList(j1) = AtuList(j2) And FugoList(j1) = FugoList(j2) Then
                        ErrorNo(AtuListNumber(j1)) = 2
                        ErrorNo(AtuListNumber(j2)) = 2
                        ' The message is removed from duplicates by ATU value alone. A second Fugo
                        ' pair with the same ATU marks its records but adds no new message.
                        If Not AtuListSame.Contains(AtuList(j1)) Then
                            AtuListSame.Add(AtuList(j1))
                            ResMessage.AddError(ab.di.Љΰ() & CStr(AtuList(j1)) & ab.di.Јѓ())

                        End If

                    End If
                Next
            Next
        End If

        ' The return code is worked out from the message counts, not from ErrorNo. For example, 0
        ' errors and 2 warnings give 1, 1 error and 0 warnings give 2, both kinds give 3, and
        ' neither gives 0.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            RET = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            RET = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            RET = 3
        Else
            RET = 0
        End If
        ' At this point the caller's array may hold filled MAX and SAY groups even when the result
        ' is 0.
        Return RET

    End Function

End Class
