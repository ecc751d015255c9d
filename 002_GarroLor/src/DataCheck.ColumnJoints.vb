' Validates an array of column-joint records, starting at index 1, and reports problems through a
' message collector and a per-record status array. Each record's symbol, type, bolt diameter and
' hole category are checked against fixed lists. Its plate thickness is checked against the upper
' bound of the array that ReadKOZAI fills from the job file. Required flange and web dimensions
' are then checked, and the record's type decides how many flange and web groups are examined.
' After the loop, the collected symbols are compared pairwise to find duplicates, and a summary
' code is returned from the error and warning counts.
Imports SCLib4
Partial Public Class DataCheck

    '戻り値(ERROR,WARNING,OK)
    Public Shared Function CheckCJTSta(CJTSta() As FileFormat.CJTSTAxStructure, Optional ByRef ErrorNo As Integer() = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer
        Dim CheckResult As Integer
        Dim db As DB
        Dim WorkFugoCheck As List(Of String)
        Dim ChkKEI, ChkMate As List(Of String)
        Dim CHK() As FileFormat.KOZAIxStructure
        Dim ChkErrflg, ChkWarflg As Boolean
        Dim ip As Integer, xp As Boolean
        Dim FugoList As List(Of String)
        Dim FugoList2 As List(Of Integer)

        ' ResMessage is always replaced, so the final counts reflect only messages raised by this
        ' call, never anything the caller had collected.
        ResMessage = New ReturnMessage
        ' A fresh array spans 0 to UBound(CJTSta), with slot 0 unused. A supplied array keeps its
        ' old values for clean records, because the loop only ever writes 1 or 2.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(CJTSta))
        db = New DB(BasicTool.JobFile, "")
        WorkFugoCheck = New List(Of String)
        ' These three type values are also compared again below to decide which extra flange and
        ' web groups a record must fill in.
        WorkFugoCheck.Add(di.Θ)
        WorkFugoCheck.Add(di.σ)
        WorkFugoCheck.Add(di.aig)
        CHK = Nothing
        ChkKEI = New List(Of String)
        ChkKEI.Add(di.awz)
        ChkKEI.Add(di.axa)
        ChkKEI.Add(di.axb)
        ChkMate = New List(Of String)
        ChkMate.Add(di.awu)
        ChkMate.Add(di.awv)
        ChkMate.Add(di.avb)
        ChkMate.Add(di.aww)
        ChkMate.Add(di.awx)
        ChkMate.Add(di.awy)
        FugoList = New List(Of String)
        FugoList2 = New List(Of Integer)


        ' Only the upper bound of CHK is used afterwards, as the largest accepted nonzero PlateMM.
        db.ReadKOZAI(CHK)


        ' Element 0 is never validated. Every message carries ip, so record numbers in messages
        ' start at 1.
        For ip = 1 To UBound(CJTSta)
            ChkErrflg = False
            ChkWarflg = False

            '符号チェック
            If RefFlag = False Then
                ' With RefFlag set, both the empty-symbol check and the collection for the
                ' duplicate pass are skipped, so no duplicate errors can arise; the length limit
                ' below still applies.
                If CJTSta(ip).Fugo = "" Then
                    ResMessage.AddError(di.Јм + CStr(ip) + di.Јн)
                    ChkErrflg = True
                End If
                ' Empty symbols are collected too, so two empty symbols also yield a duplicate
                ' error besides their empty-symbol errors. FugoList2 holds the record index at the
                ' same position.
                FugoList.Add(CJTSta(ip).Fugo)
                FugoList2.Add(ip)
            End If
            ' A symbol of 32 characters passes and one of 33 fails.
            If CJTSta(ip).Fugo.Length > 32 Then
                ResMessage.AddError(di.Јм + CStr(ip) + di.Јо + CStr(32) + di.Јп)
                ChkErrflg = True
            End If

            '種類チェック
            If WorkFugoCheck.Contains(CJTSta(ip).Type) = False Then
                ResMessage.AddError(di.Јм + CStr(ip) + di.kta)
                ChkErrflg = True
            End If

            '仮ボルト径チェック
            If ChkKEI.Contains(CJTSta(ip).BoltKEI) = False Then
                ResMessage.AddError(di.Јм + CStr(ip) + di.Јф)
                ChkErrflg = True
            End If
            '孔あけ区分チェック
            If ChkMate.Contains(CJTSta(ip).BoltMate) = False Then
                ResMessage.AddError(di.Јм + CStr(ip) + di.Јч)
                ChkErrflg = True
            End If

            '板厚チェック
            If CJTSta(ip).PlateMM <> 0 Then
                xp = False
                ' Example: if UBound(CHK) is 40, a PlateMM of 40 passes and 41 raises a warning.
                If CJTSta(ip).PlateMM <= UBound(CHK) Then
                    xp = True
                End If
                If xp = False Then
                    ResMessage.AddWarning(di.Јм + CStr(ip) + di.Јү)
                    ChkWarflg = True
                End If
            Else
                ' A zero thickness adds the same warning text but leaves ChkWarflg unset, so
                ' ErrorNo is not raised to 1 for it, while the final result still counts this
                ' warning.
                ResMessage.AddWarning(di.Јм + CStr(ip) + di.Јү)
            End If


            ' Each of these is reassigned from the group being checked before it is tested, so no
            ' value carries over between groups or records.
            Dim mflange As Integer = 0
            Dim nflange As Integer = 0
            Dim KubiL As Double = 0
            Dim g1 As Double = 0
            Dim pitch1 As Double = 0
            Dim e1 As Double = 0
            Dim OutsideThickness As Double = 0
            Dim OutsideWidth As Double = 0
            Dim OutsideLength As Double = 0
            Dim chkFlange As String = ""

            '小梁大梁フランジの確認
            mflange = CJTSta(ip).XFlange.nf
            ' mflange is read from nf and nflange from mf, so the ЈҰ fragment follows nf and the
            ' Јұ fragment follows mf.
            nflange = CJTSta(ip).XFlange.mf
            KubiL = CJTSta(ip).XFlange.KubiL
            g1 = CJTSta(ip).XFlange.g1
            pitch1 = CJTSta(ip).XFlange.pitch
            e1 = CJTSta(ip).XFlange.e1
            OutsideThickness = CJTSta(ip).XFlange.OutsideThickness
            OutsideWidth = CJTSta(ip).XFlange.OutsideWidth
            OutsideLength = CJTSta(ip).XFlange.OutsideLength
            chkFlange = ""
            ' Every zero field appends its fragment in this fixed order, and all missing fields of
            ' one group end up in a single error message.
            If mflange = 0 Then chkFlange += di.ЈҰ
            If nflange = 0 Then chkFlange += di.Јұ
            If KubiL = 0 Then chkFlange += di.Јъ
            If g1 = 0 Then chkFlange += di.ЈҲ
            If pitch1 = 0 Then chkFlange += di.Јҳ
            If OutsideThickness = 0 Then chkFlange += di.ЈҸ
            If OutsideWidth = 0 Then chkFlange += di.Јҟ
            If OutsideLength = 0 Then chkFlange += di.ЈҺ
            ' Substring(1) drops the first character of the joined fragments before they are
            ' placed between the group label and the closing text.
            If chkFlange <> "" Then ResMessage.AddError(di.Јм + CStr(ip) + di.kth + chkFlange.Substring(1) + di.Јь) : ChkErrflg = True


            Dim mweb As Integer = 0
            Dim nweb As Integer = 0
            Dim pc1 As Double = 0
            Dim pl1 As Double = 0
            Dim chkweb As String = ""

            'Ｘ方向（主方向）のウェブの確認
            mweb = CJTSta(ip).XWebH3.mw
            nweb = CJTSta(ip).XWebH3.nw
            KubiL = CJTSta(ip).XWebH3.KubiL
            pc1 = CJTSta(ip).XWebH3.pC
            pl1 = CJTSta(ip).XWebH3.pL

            OutsideThickness = CJTSta(ip).XWebH3.PlateThickness
            OutsideWidth = CJTSta(ip).XWebH3.PlateWidth
            OutsideLength = CJTSta(ip).XWebH3.PlateLength

            chkweb = ""
            If mweb = 0 Then chkweb += di.Јһ
            If nweb = 0 Then chkweb += di.ЈӘ
            If KubiL = 0 Then chkweb += di.Јъ
            ' A pitch is required only when the matching count exceeds 1: mw = 1 with pC = 0
            ' passes, while mw = 2 with pC = 0 adds the fragment. The same rule holds for nw and
            ' pL.
            If mweb > 1 And pc1 = 0 Then chkweb += di.Јә
            If nweb > 1 And pl1 = 0 Then chkweb += di.ЈӨ
            If OutsideThickness = 0 Then chkweb += di.Јө
            If OutsideWidth = 0 Then chkweb += di.ksy
            If OutsideLength = 0 Then chkweb += di.ksz
            If chkweb <> "" Then ResMessage.AddError(di.Јм + CStr(ip) + di.ktq + chkweb.Substring(1) + di.Јь) : ChkErrflg = True


            ' A record of the first type, or of a type already rejected above, is checked only for
            ' the X flange and main X web. The other two types also need the X secondary web, Y
            ' flange and Y web.
            If CJTSta(ip).Type = di.σ Or CJTSta(ip).Type = di.aig Then
                'Ｘ方向（副方向）のウェブの確認

                mweb = CJTSta(ip).XWebH4.mw
                nweb = CJTSta(ip).XWebH4.nw
                KubiL = CJTSta(ip).XWebH4.KubiL
                pc1 = CJTSta(ip).XWebH4.pC
                pl1 = CJTSta(ip).XWebH4.pL
                OutsideThickness = CJTSta(ip).XWebH4.PlateThickness
                OutsideWidth = CJTSta(ip).XWebH4.PlateWidth
                OutsideLength = CJTSta(ip).XWebH4.PlateLength
                chkweb = ""
                If mweb = 0 Then chkweb += di.Јһ
                If nweb = 0 Then chkweb += di.ЈӘ
                If KubiL = 0 Then chkweb += di.Јъ
                If mweb > 1 And pc1 = 0 Then chkweb += di.Јә
                If nweb > 1 And pl1 = 0 Then chkweb += di.ЈӨ
                If OutsideThickness = 0 Then chkweb += di.Јө
                If OutsideWidth = 0 Then chkweb += di.ksy
                If OutsideLength = 0 Then chkweb += di.ksz
                ' The web and flange groups share their fragments, and the label passed here (ktq,
                ' ktr, kti, Љº, kts) is what tells the groups apart in the message.
                If chkweb <> "" Then ResMessage.AddError(di.Јм + CStr(ip) + di.ktr + chkweb.Substring(1) + di.Јь) : ChkErrflg = True

                'Ｙ（直交）方向（副方向）梁フランジの確認
                mflange = CJTSta(ip).YFlange.nf
                nflange = CJTSta(ip).YFlange.mf
                KubiL = CJTSta(ip).YFlange.KubiL
                g1 = CJTSta(ip).YFlange.g1
                pitch1 = CJTSta(ip).YFlange.pitch
                e1 = CJTSta(ip).YFlange.e1
                OutsideThickness = CJTSta(ip).YFlange.OutsideThickness
                OutsideWidth = CJTSta(ip).YFlange.OutsideWidth
                OutsideLength = CJTSta(ip).YFlange.OutsideLength
                chkFlange = ""
                If mflange = 0 Then chkFlange += di.ЈҰ
                If nflange = 0 Then chkFlange += di.Јұ
                If KubiL = 0 Then chkFlange += di.Јъ
                If g1 = 0 Then chkFlange += di.ЈҲ
                If pitch1 = 0 Then chkFlange += di.Јҳ
                If OutsideThickness = 0 Then chkFlange += di.ЈҸ
                If OutsideWidth = 0 Then chkFlange += di.Јҟ
                If OutsideLength = 0 Then chkFlange += di.ЈҺ
                If chkFlange <> "" Then ResMessage.AddError(di.Јм + CStr(ip) + di.kti + chkFlange.Substring(1) + di.Јь) : ChkErrflg = True

                'Ｙ方向（直交）のウェブの確認
                mweb = CJTSta(ip).YWebH3.mw
                nweb = CJTSta(ip).YWebH3.nw
                KubiL = CJTSta(ip).YWebH3.KubiL
                pc1 = CJTSta(ip).YWebH3.pC
                pl1 = CJTSta(ip).YWebH3.pL
                OutsideThickness = CJTSta(ip).YWebH3.PlateThickness
                OutsideWidth = CJTSta(ip).YWebH3.PlateWidth
                OutsideLength = CJTSta(ip).YWebH3.PlateLength

                chkweb = ""
                If mweb = 0 Then chkweb += di.Јһ
                If nweb = 0 Then chkweb += di.ЈӘ
                If KubiL = 0 Then chkweb += di.Јъ
                If mweb > 1 And pc1 = 0 Then chkweb += di.Јә
                If nweb > 1 And pl1 = 0 Then chkweb += di.ЈӨ
                If OutsideThickness = 0 Then chkweb += di.Јө
                If OutsideWidth = 0 Then chkweb += di.ksy
                If OutsideLength = 0 Then chkweb += di.ksz
                If chkweb <> "" Then ResMessage.AddError(di.Јм + CStr(ip) + di.Љº + chkweb.Substring(1) + di.Јь) : ChkErrflg = True

            End If

            ' Only this type adds the Y secondary web, giving it five checked groups against four
            ' for the middle type and two for the first.
            If CJTSta(ip).Type = di.aig Then
                'Ｙ方向（副方向）のウェブの確認

                mweb = CJTSta(ip).YWebH4.mw
                nweb = CJTSta(ip).YWebH4.nw
                KubiL = CJTSta(ip).YWebH4.KubiL
                pc1 = CJTSta(ip).YWebH4.pC
                pl1 = CJTSta(ip).YWebH4.pL
                OutsideThickness = CJTSta(ip).YWebH4.PlateThickness
                OutsideWidth = CJTSta(ip).YWebH4.PlateWidth
                OutsideLength = CJTSta(ip).YWebH4.PlateLength
                chkweb = ""
                If mweb = 0 Then chkweb += di.Јһ
                If nweb = 0 Then chkweb += di.ЈӘ
                If KubiL = 0 Then chkweb += di.Јъ
                If mweb > 1 And pc1 = 0 Then chkweb += di.Јә
                If nweb > 1 And pl1 = 0 Then chkweb += di.ЈӨ
                If OutsideThickness = 0 Then chkweb += di.Јө
                If OutsideWidth = 0 Then chkweb += di.ksy
                If OutsideLength = 0 Then chkweb += di.ksz
                If chkweb <> "" Then ResMessage.AddError(di.Јм + CStr(ip) + di.kts + chkweb.Substring(1) + di.Јь) : ChkErrflg = True

            End If


            ' The error test comes after the warning test so that a record with both ends at 2,
            ' not 1.
            If ChkWarflg = True Then
                ErrorNo(ip) = 1
            End If

            If ChkErrflg = True Then
                ErrorNo(ip) = 2
            End If


        Next

        ' FugoOneOver keeps one message per repeated symbol. For example, "A" at records 1, 3 and
        ' 5 gives the pairs (1,3), (1,5) and (3,5), all three records are set to 2, and one
        ' message is added.
        Dim FugoOneOver As New List(Of String)
        '符号の重複

        For i = 0 To FugoList.Count - 2
            For j = i + 1 To FugoList.Count - 1
                If FugoList(i) = FugoList(j) Then
                    ' FugoList2 maps the zero-based list positions back to record indices in
                    ' ErrorNo.
                    ErrorNo(FugoList2(i)) = 2
                    ErrorNo(FugoList2(j)) = 2
                    If FugoOneOver.Contains(FugoList(i)) = False Then
                        FugoOneOver.Add(FugoList(i))
                        ResMessage.AddError(di.Јђ + FugoList(i) + di.Јѓ)
                    End If


                End If
            Next
        Next


        ' 0 means nothing reported, 1 warnings only, 2 errors only and 3 both. The three labels in
        ' the header comment therefore map onto four codes.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            '「警告」
            CheckResult = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            '「異常終了」
            CheckResult = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            '戻り値　「異常終了」優先
            CheckResult = 3
        Else
            '「正常終了」
            CheckResult = 0
        End If

        ' Per-record status leaves through the ByRef ErrorNo (2 error, 1 warning, untouched
        ' otherwise), and the messages leave through ResMessage.
        Return CheckResult


    End Function

End Class
