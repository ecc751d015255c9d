' Validates an array of column base plate rows (CBPSTA) and reports problems through a fresh
' ReturnMessage, a per-row ErrorNo array and an integer return code. Each row from index 1 up is
' checked for storey number and Fugo (unless RefFlag is set), Fugo length, product and model names
' against reference and master column base data, and plate and bolt dimensions. Plate problems
' count as errors and bolt problems as warnings. After the row loop, rows sharing the same Fugo
' and Kai are flagged as errors, and the return code summarises which kinds of message were
' raised.
Imports SbimLibrary

Partial Public Class DataCheck


    Public Shared Function CheckCBPSta(ByVal CBPSTA() As FileFormat.CBPSTAxStructure,
                                    Optional ByRef ErrorNo() As Integer = Nothing,
                                    Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        Dim RetFlg As Integer = 0

        ' ResMessage is always replaced, so any messages the caller passed in are discarded and
        ' the return code reflects only this run.
        ResMessage = New ReturnMessage
        ' ErrorNo is sized to match CBPSTA when the caller gives none; its entries end as 0
        ' (clean), 1 (warnings only) or 2 (any error).
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(CBPSTA))

        Dim db1 As New DB(BasicTool.JobFile, "")

        'プレートタイプリスト
        Dim PlateTypelist As New List(Of String)(New String() {di.Θ(), di.ait(), di.aih(), di.σ(), di.aig(), di.τ(), di.υ(), di.φ()})

        Dim BoltHoleNolist As New List(Of String)(New String() {di.bhj(),
                                                            di.bhm(),
                                                            di.bho(),
                                                            di.bhp(),
                                                            di.bhr(),
                                                            di.bhu(),
                                                            di.bhx(),
                                                            di.bic(),
                                                            di.bhk(),
                                                            di.bhn(),
                                                            di.bhq(),
                                                            di.bht(),
                                                            di.bhv(),
                                                            di.bhy(),
                                                            di.bhl(),
                                                            di.bhz(),
                                                            di.bia(),
                                                            di.bhs(),
                                                            di.bib(),
                                                            di.bhw()})

        ' These three lists run in parallel: entry k holds the Fugo, Kai and row index of the k-th
        ' row checked, so the duplicate pass can map a match back to its row.
        Dim Fugo As New List(Of String)
        Dim Kai As New List(Of Integer)
        Dim Line As New List(Of Integer)

        Dim flg As Boolean = False
        '基礎データ取得
        'Nspz取得
        If db1.ReadKEI001(KEI001) = 0 Then
            ' Nspz is the upper bound for a row's Kai; if ReadKEI001 returns nonzero, Nspz keeps
            ' whatever value it already held.
            Nspz = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
        End If

        ' Both column base arrays start with one element, so if the read leaves them unchanged
        ' their UBound is 0, the name loops never run and every name is rejected.
        Dim ColumnBase() As FileFormat.ColumnBasexStructure = New FileFormat.ColumnBasexStructure() {New FileFormat.ColumnBasexStructure()}

        db1.ReadColumnBase(ColumnBase, ColumnBaseDiv.MasterData)

        Dim REFColumnBase() As FileFormat.ColumnBasexStructure = New FileFormat.ColumnBasexStructure() {New FileFormat.ColumnBasexStructure()}

        db1.ReadColumnBase(REFColumnBase, ColumnBaseDiv.RefData)

        '構造体の配列数をループさせてCBPSTAの全てのデータをチェック
        For i As Integer = 1 To UBound(CBPSTA)
            Dim ErrorFlg As Boolean = False
            Dim WarningFlg As Boolean = False

            ' With RefFlag set, the Kai and Fugo checks are skipped and the row stays out of the
            ' duplicate lists, so no duplicate errors can be raised.
            If Not RefFlag Then
                ' Kai 0 and any Kai above Nspz are rejected; for example with Nspz 5, Kai 6 gives
                ' an error.
                If CBPSTA(i).Kai = 0 Then
                    ResMessage.AddError(di.Јм() & i & di.Љї())
                    ErrorFlg = True
                ElseIf CBPSTA(i).Kai > Nspz Then
                    ResMessage.AddError(di.Јм() & i & di.Љј() & Nspz & di.Љљ())
                    ErrorFlg = True
                End If
                If CBPSTA(i).Fugo = "" Then
                    ResMessage.AddError(di.Јм() & i & di.Јн())
                    ErrorFlg = True
                End If

                Fugo.Add(CBPSTA(i).Fugo)
                Kai.Add(CBPSTA(i).Kai)
                Line.Add(i)
            End If
            If CBPSTA(i).Fugo.Length > 32 Then
                ResMessage.AddError(di.Јм() & i & di.Јо() & 32 & di.Јп())
                ErrorFlg = True
            End If

            flg = False
            For j As Integer = 1 To UBound(REFColumnBase)
                ' Names are compared after converting to upper case, so "cb-a" matches "CB-A";
                ' reference data is searched first and master data only if no match is found.
                If StrConv(REFColumnBase(j).ProductName, vbUpperCase) = StrConv(CBPSTA(i).ProductName, vbUpperCase) Then
                    flg = True
                    Exit For
                End If
            Next
            If Not flg Then
                For j As Integer = 1 To UBound(ColumnBase)
                    If StrConv(ColumnBase(j).ProductName, vbUpperCase) = StrConv(CBPSTA(i).ProductName, vbUpperCase) Then
                        flg = True
                        Exit For
                    End If
                Next
            End If
            If Not flg Then
                ResMessage.AddError(di.Јм() & i & di.Љџ())
                ErrorFlg = True
            End If
            flg = False
            For j As Integer = 1 To UBound(REFColumnBase)
                If StrConv(REFColumnBase(j).ModelName, vbUpperCase) = StrConv(CBPSTA(i).ModelName, vbUpperCase) Then
                    flg = True
                    Exit For
                End If
            Next
            If Not flg Then
                For j As Integer = 1 To UBound(ColumnBase)
                    If StrConv(ColumnBase(j).ModelName, vbUpperCase) = StrConv(CBPSTA(i).ModelName, vbUpperCase) Then
                        flg = True
                        Exit For
                    End If
                Next
            End If
            If Not flg Then
                ResMessage.AddError(di.Јм() & i & di.ЉҐ())
                ErrorFlg = True
            End If

            '■プレート
            If Not BoltHoleNolist.Contains(CBPSTA(i).Plate.Type) Then
                ResMessage.AddError(di.Јм() & i & di.Љґ())
                ErrorFlg = True
            Else
                Dim ErrMsg As String = ""
                If CBPSTA(i).Plate.Bx <= 0 Then ErrMsg &= di.ЉҒ()
                If CBPSTA(i).Plate.By <= 0 Then ErrMsg &= di.Љғ()
                If CBPSTA(i).Plate.TT <= 0 Then ErrMsg &= di.Јң()
                If CBPSTA(i).Plate.MM = "" Then ErrMsg &= di.ЉҖ()
                If ErrMsg <> "" Then
                    ' Plate faults are collected into one string and reported as a single error
                    ' per row.
                    ResMessage.AddError(di.Јм() & i & di.Љҗ() & ErrMsg.Substring(1) & di.Јь())
                    ErrorFlg = True
                End If
                ErrMsg = ""
                ' The required bolt edge distances depend on the plate type: one group needs ex1
                ' and ey1, another ex1, ex2, ey1 and ey2, one type needs ex1, ey1 and ey2, and one
                ' needs all three of each.
                Select Case CBPSTA(i).Plate.Type
                    Case di.bhj(), di.bhr(), di.bhk(), di.bhl(), di.bhz(), di.bia(), di.bhs(), di.bic()

                        If CBPSTA(i).Bolt.ex1 <= 0 Then ErrMsg &= di.ЉҚ()
                        If CBPSTA(i).Bolt.ey1 <= 0 Then ErrMsg &= di.Љқ()
                    Case di.bhm(), di.bhp(), di.bhu(), di.bhx(), di.bhn(), di.bhq(), di.bht(), di.bhv(), di.bhy(), di.bhw()
                        If CBPSTA(i).Bolt.ex1 <= 0 Then ErrMsg &= di.ЉҚ()
                        If CBPSTA(i).Bolt.ex2 <= 0 Then ErrMsg &= di.ЉҜ()
                        If CBPSTA(i).Bolt.ey1 <= 0 Then ErrMsg &= di.Љқ()
                        If CBPSTA(i).Bolt.ey2 <= 0 Then ErrMsg &= di.Љҝ()
                    Case di.bib()
                        If CBPSTA(i).Bolt.ex1 <= 0 Then ErrMsg &= di.ЉҚ()
                        If CBPSTA(i).Bolt.ey1 <= 0 Then ErrMsg &= di.Љқ()
                        If CBPSTA(i).Bolt.ey2 <= 0 Then ErrMsg &= di.Љҝ()
                    Case di.bho()
                        If CBPSTA(i).Bolt.ex1 <= 0 Then ErrMsg &= di.ЉҚ()
                        If CBPSTA(i).Bolt.ex2 <= 0 Then ErrMsg &= di.ЉҜ()
                        If CBPSTA(i).Bolt.ex3 <= 0 Then ErrMsg &= di.ЉҢ()
                        If CBPSTA(i).Bolt.ey1 <= 0 Then ErrMsg &= di.Љқ()
                        If CBPSTA(i).Bolt.ey2 <= 0 Then ErrMsg &= di.Љҝ()
                        If CBPSTA(i).Bolt.ey3 <= 0 Then ErrMsg &= di.Љң()
                End Select
                ' These bolt fields are checked for every accepted plate type, after the
                ' type-specific distances.
                If CBPSTA(i).Bolt.AB = "" Then ErrMsg &= di.ЉЮ()
                If CBPSTA(i).Bolt.LL <= 0 Then ErrMsg &= di.ЉҮ()
                If CBPSTA(i).Bolt.LT <= 0 Then ErrMsg &= di.Љү()
                If CBPSTA(i).Bolt.MM = "" Then ErrMsg &= di.ЉҖ()
                If ErrMsg <> "" Then
                    ' Bolt faults are reported as a warning, not an error, so they alone give
                    ' ErrorNo 1 rather than 2.
                    ResMessage.AddWarning(di.Јм() & i & di.ЉҰ() & ErrMsg.Substring(1) & di.Јь())
                    WarningFlg = True
                End If
            End If

            'Warningフラグ
            If WarningFlg Then
                ErrorNo(i) = 1
            End If
            'Errorフラグが立っていたら、チェック完了時に返す
            If ErrorFlg Then
                ErrorNo(i) = 2
            End If
        Next

        Dim FugoKaiList As New List(Of String)
        ' Every pair of collected rows is compared once; with fewer than two rows, neither loop
        ' runs.
        For i As Integer = 0 To Fugo.Count - 2
            For j As Integer = i + 1 To Fugo.Count - 1
                If Fugo(i) = Fugo(j) And Kai(i) = Kai(j) Then
                    ' Example: rows 3 and 7 both with Fugo C1 and Kai 2 are each set to 2,
                    ' overriding any warning value of 1 from the row loop.
                    ErrorNo(Line(i)) = 2
                    ErrorNo(Line(j)) = 2
                    ' The Fugo-Kai key makes sure a group is reported once; if row 9 also matches,
                    ' it is marked 2 but no second message is added.
                    If Not FugoKaiList.Contains(Fugo(i) & di.Љќ() & Kai(i)) Then
                        FugoKaiList.Add(Fugo(i) & di.Љќ() & Kai(i))
                        ResMessage.AddError(di.Љў() & Kai(j) & di.ktt() & Fugo(i) & di.Јѓ())
                    End If
                End If
            Next
        Next

        ' Return codes: 0 no messages, 1 warnings only, 2 errors only, 3 both.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            RetFlg = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            RetFlg = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            RetFlg = 3
        Else
            RetFlg = 0
        End If
        Return RetFlg
    End Function

End Class
