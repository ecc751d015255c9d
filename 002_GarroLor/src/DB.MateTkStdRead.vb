' Reads the bar-material standard table from SQLite into an array indexed by diameter slot,
' starting from per-diameter defaults and then any active material kind. ReadMATETKSTD first fills
' each slot's sections with its diameter name, then copies the standard of the first kind whose
' use flag is on, and then, if the table has records, assigns each group of rows to a slot. The
' connection is opened and closed around the read only when AutoAccess is set. ExecuteUpdate runs
' a multi-part update and clears the standard table when that statement reports a negative count.
Imports System.Data.SQLite

Partial Public Class DB

#Region "Property"
#End Region

#Region "Field"
    ''' <summary>
    ''' Diameter names read zero-based: entry i-1 names slot i, so it needs at least DiaNumber
    ''' entries before ReadMATETKSTD runs.
    ''' </summary>
    Private TableNames() As String
#End Region

    ''' <summary>
    ''' Returns 0 on success, including when the table is empty; otherwise returns the SQLite error
    ''' code or 10000, sets _succeeded to False and resets rdata to the default array. rdata is used
    ''' from index 1 to DiaNumber.
    ''' </summary>
    Public Function ReadMATETKSTD(DiaNumber As Integer,
                                  ByRef rdata() As FileFormat.MATETKSTDxStructure) _
                                  As Integer

        Dim XBarNo As Integer
        Dim ReadDiaNumber As Integer
        Dim RetVal As Integer = 0
        Dim i As Integer
        Dim sql As String

        Dim HintiSiteiID As String = ""

        Dim HintiSiteiNameStart As String = ""
        Dim HintiSiteiNameEnd As String = ""

        Dim HintiSiteiNameStartOld As String = String.Empty

        Dim BukkenNo As String = ""

        ' Sized DiaNumber+1 so slots 1..DiaNumber line up with diameter numbers; the loop never
        ' fills slot 0.
        Dim InitData(DiaNumber) As FileFormat.MATETKSTDxStructure

        For i = 1 To DiaNumber
            InitData(i) = New FileFormat.MATETKSTDxStructure
            ' Every section of slot i, from TKSTD through VOID, gets the same diameter name,
            ' TableNames(i-1).
            InitData(i).TKSTD.BarKei = TableNames(i - 1)
            ' Only TKSTD gets a default material. Every other class gets only its
            ' diameter name.
            InitData(i).TKSTD.BarMate = Queries.SqlQueryText.IntVoidDataPtn()

            InitData(i).FFF.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).FFF.Main.BarKei = TableNames(i - 1)
            InitData(i).FFF.Other.BarKei = TableNames(i - 1)
            InitData(i).KUI.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).KUI.Main.BarKei = TableNames(i - 1)
            InitData(i).KUI.Other.BarKei = TableNames(i - 1)
            InitData(i).NNN.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).NNN.Main.BarKei = TableNames(i - 1)
            InitData(i).NNN.Other.BarKei = TableNames(i - 1)
            InitData(i).CCC.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).CCC.Main.BarKei = TableNames(i - 1)
            InitData(i).CCC.Other.BarKei = TableNames(i - 1)
            InitData(i).CFT.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).CFT.Main.BarKei = TableNames(i - 1)
            InitData(i).CFT.Other.BarKei = TableNames(i - 1)
            InitData(i).FCC.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).FCC.Main.BarKei = TableNames(i - 1)
            InitData(i).FCC.Other.BarKei = TableNames(i - 1)
            InitData(i).PPP.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).PPP.Main.BarKei = TableNames(i - 1)
            InitData(i).PPP.Other.BarKei = TableNames(i - 1)

            InitData(i).FGG.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).FGG.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).FGG.MainX.BarKei = TableNames(i - 1)
            InitData(i).FGG.MainY.BarKei = TableNames(i - 1)
            InitData(i).FGG.OtherX.BarKei = TableNames(i - 1)
            InitData(i).FGG.OtherY.BarKei = TableNames(i - 1)
            InitData(i).CFG.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).CFG.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).CFG.MainX.BarKei = TableNames(i - 1)
            InitData(i).CFG.MainY.BarKei = TableNames(i - 1)
            InitData(i).CFG.OtherX.BarKei = TableNames(i - 1)
            InitData(i).CFG.OtherY.BarKei = TableNames(i - 1)

            InitData(i).GGG.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).GGG.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).GGG.MainX.BarKei = TableNames(i - 1)
            InitData(i).GGG.MainY.BarKei = TableNames(i - 1)
            InitData(i).GGG.OtherX.BarKei = TableNames(i - 1)
            InitData(i).GGG.OtherY.BarKei = TableNames(i - 1)
            InitData(i).CGG.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).CGG.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).CGG.MainX.BarKei = TableNames(i - 1)
            InitData(i).CGG.MainY.BarKei = TableNames(i - 1)
            InitData(i).CGG.OtherX.BarKei = TableNames(i - 1)
            InitData(i).CGG.OtherY.BarKei = TableNames(i - 1)

            InitData(i).FBB.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).FBB.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).FBB.MainX.BarKei = TableNames(i - 1)
            InitData(i).FBB.MainY.BarKei = TableNames(i - 1)
            InitData(i).FBB.OtherX.BarKei = TableNames(i - 1)
            InitData(i).FBB.OtherY.BarKei = TableNames(i - 1)
            InitData(i).CFB.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).CFB.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).CFB.MainX.BarKei = TableNames(i - 1)
            InitData(i).CFB.MainY.BarKei = TableNames(i - 1)
            InitData(i).CFB.OtherX.BarKei = TableNames(i - 1)
            InitData(i).CFB.OtherY.BarKei = TableNames(i - 1)

            InitData(i).BBB.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).BBB.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).BBB.MainX.BarKei = TableNames(i - 1)
            InitData(i).BBB.MainY.BarKei = TableNames(i - 1)
            InitData(i).BBB.OtherX.BarKei = TableNames(i - 1)
            InitData(i).BBB.OtherY.BarKei = TableNames(i - 1)
            InitData(i).CBB.HokyoX.BarKei = TableNames(i - 1)
            InitData(i).CBB.HokyoY.BarKei = TableNames(i - 1)
            InitData(i).CBB.MainX.BarKei = TableNames(i - 1)
            InitData(i).CBB.MainY.BarKei = TableNames(i - 1)
            InitData(i).CBB.OtherX.BarKei = TableNames(i - 1)
            InitData(i).CBB.OtherY.BarKei = TableNames(i - 1)

            InitData(i).WWW.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).WWW.Main.BarKei = TableNames(i - 1)
            InitData(i).WWW.Other.BarKei = TableNames(i - 1)
            InitData(i).BWW.Hokyo.BarKei = TableNames(i - 1)
            InitData(i).BWW.Main.BarKei = TableNames(i - 1)
            InitData(i).BWW.Other.BarKei = TableNames(i - 1)

            InitData(i).SSS.BarKei = TableNames(i - 1)
            InitData(i).SSF.BarKei = TableNames(i - 1)
            InitData(i).VOID.BarKei = TableNames(i - 1)

        Next i

        ' The ReDim is replaced at once by the assignment, so rdata starts out as the default
        ' array.
        ReDim rdata(DiaNumber)
        rdata = InitData
        Dim WkMtKinds(0) As FileFormat.MateTkCtrlxStructure

        ReDim WkMtKinds(0)

        ' When all kinds load without error, the standard of the first kind with its use flag on
        ' overrides the defaults. Later kinds are ignored because of the Exit For.
        If (ReadMateTkAll(WkMtKinds) = 0) Then
            For ki As Integer = 1 To UBound(WkMtKinds)
                If WkMtKinds(ki).UseFlag = Queries.SqlQueryText.UseFlagOn() Then
                    ' The copy starts at index 0 and runs to the kind's own upper bound, so that
                    ' array must not be longer than rdata.
                    For l As Integer = 0 To UBound(WkMtKinds(ki).MateTKStd, 1)
                        rdata(l) = WkMtKinds(ki).MateTKStd(l).Clone()
                    Next l
                    Exit For
                End If
            Next ki
        End If

        ' Each exit path after this point calls Close again when AutoAccess is set, so open and
        ' close stay paired.
        If AutoAccess = True Then Open()

        Dim reader As SQLiteDataReader = Nothing

        XBarNo = GetRecordNumber(Queries.SqlQueryText.MateTkStdTableName(), "")

        ' With no records, the defaults and the kind overlay are returned as they are, with result
        ' 0.
        If XBarNo < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        sql = Queries.SqlQueryText.SelectMateTkStdSql()

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader
            ' XBarNo now counts slot numbers for row groups rather than records.
            XBarNo = 0

            ' The loop leaves when HasRows reports False after a Read.
            Do While True
                reader.Read()
                If Not reader.HasRows() Then
                    Exit Do
                End If

                For i = 0 To reader.FieldCount - 1
                    ' Null columns are skipped, so the matching variable keeps the previous row's
                    ' value and carries over into this row's assignment.
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.ColDiaNumber()
                                ReadDiaNumber = reader.Item(Queries.SqlQueryText.ColDiaNumber())
                            Case Queries.SqlQueryText.ColNameStart()
                                HintiSiteiNameStart = reader.Item(Queries.SqlQueryText.ColNameStart())
                            Case Queries.SqlQueryText.ColSiteiId()
                                HintiSiteiID = reader.Item(Queries.SqlQueryText.ColSiteiId())
                            Case Queries.SqlQueryText.ColNameEnd()
                                HintiSiteiNameEnd = reader.Item(Queries.SqlQueryText.ColNameEnd())
                            Case Queries.SqlQueryText.ColBukkenNo()
                                BukkenNo = reader.Item(Queries.SqlQueryText.ColBukkenNo())
                        End Select
                    End If
                Next

                ' A new slot starts whenever the end name differs from the previous row's end
                ' name. For example, end names A, A, B fill slots 1, 1, 2, while A, B, A fill
                ' slots 1, 2, 3, because only the immediately preceding row is compared.
                If String.Compare(HintiSiteiNameEnd, HintiSiteiNameStartOld) <> 0 Then
                    XBarNo += 1
                    HintiSiteiNameStartOld = HintiSiteiNameEnd
                End If

                ' Each row's values go into the current slot, so rows in the same group all update
                ' one element. A group count above DiaNumber indexes past rdata and ends in the
                ' general handler with 10000.
                Call AssignBarValues(rdata(XBarNo), ReadDiaNumber, HintiSiteiNameStart, HintiSiteiID, HintiSiteiNameEnd, BukkenNo)

            Loop

            ' If no row ever started a group, nothing was placed in slots 1 and up, so this is
            ' treated as a failure.
            If XBarNo < 1 Then RetVal = 10000
            reader.Close()

        Catch ex1 As SQLiteException
            ' SQLite failures return the provider's error code. Any other exception keeps its
            ' message in _lastErrorMessage and returns 10000.
            RetVal = ex1.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RetVal = 10000
        Finally
            ' Closes the reader if an exception left it open; the normal path has already closed
            ' it.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' On any failure the caller gets the diameter-name defaults back instead of a partly
        ' filled result.
        If RetVal <> 0 Then
            _succeeded = False
            ReDim rdata(DiaNumber)
            rdata = InitData
        End If

        If AutoAccess = True Then Close()

        Return RetVal

    End Function
    ''' <summary>
    ''' Returns False only if an exception is thrown. A negative affected count still returns True
    ''' after DeleteFrom runs, and DeleteFrom's own outcome is not checked.
    ''' </summary>
    Private Function ExecuteUpdate() As Boolean

        Dim sql As String
        Dim RetVal As Boolean = True
        ' The seven fragments are joined in this order into a single command text and sent as one
        ' statement.
        sql = Queries.SqlQueryText.UpdateSql1()
        sql = sql & Queries.SqlQueryText.UpdateSql2()
        sql = sql & Queries.SqlQueryText.UpdateSql3()
        sql = sql & Queries.SqlQueryText.UpdateSql4()
        sql = sql & Queries.SqlQueryText.UpdateSql5()
        sql = sql & Queries.SqlQueryText.UpdateSql6()
        sql = sql & Queries.SqlQueryText.UpdateSql7()

        Try
            _command.CommandText = sql

            ' A negative result from ExecuteNonQuery triggers a full delete of the material
            ' standard table.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(Queries.SqlQueryText.MateTkStdTableName())
            End If

        Catch ex As Exception
            RetVal = False
        End Try

        Return RetVal
    End Function
End Class
