' Loads rows from the EstmSteel table into a caller-supplied array of
' FileFormat.EstmSteelxStructure, one slot per result row starting at index 1. ReadEstmSteel opens
' the connection when AutoAccess is True, sizes the array from the table's record count, runs the
' query in whereinfo through the shared _command, and copies each non-null column onto the
' matching field, including nested ones. It reports the outcome through its return code, clears
' _succeeded on failure and stores exception text in _lastErrorMessage. The connection is closed
' at the end only when AutoAccess is True, which pairs it with the Open at the start.
Partial Public Class DB
    ''' <summary>
    ''' Read from EstmSteel 
    ''' </summary>
    ''' <param name="rdatas">Read datas</param>
    ''' <param name="whereinfo">info</param>
    ''' <returns>Error code</returns>
    Public Function ReadEstmSteel(ByRef rdatas() As FileFormat.EstmSteelxStructure, Optional ByVal whereinfo As String = "SELECT * FROM EstmSteel") As Integer
        Dim ret As Integer = 0
        Dim i, cnt As Integer
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Dim colmn As String
        Dim sqls As String

        ' The record count always comes from this table, whatever statement whereinfo holds.
        Dim TableNamestr As String = TableEstmSteel
        ' Gives the caller a one-element array, not Nothing, even when the method returns early on
        ' an empty table.
        ReDim rdatas(0)

        ' With AutoAccess True this method opens and closes the connection itself; otherwise the
        ' connection state is left to the caller, since _command is used directly.
        If AutoAccess = True Then Me.Open()

        'Check and Init Record
        cnt = Me.GetRecordNumber(TableNamestr, "")
        ' The count covers the whole table because the filter is empty. Zero or fewer records
        ' returns 0, the success code, with only the one-slot array; the connection is closed
        ' first if it was opened here, and _succeeded is not changed.
        If cnt < 1 Then
            If AutoAccess = True Then Me.Close()
            Return 0
        End If
        ' An upper bound of cnt gives cnt+1 slots and slot 0 stays unused, so rows are 1-based;
        ' for example, 3 records give indices 0 to 3, and slots 1 to 3 are filled below.
        ReDim rdatas(cnt)
        ' Each used slot gets a fresh instance, so any field that no column sets keeps whatever
        ' New gave it.
        For i = 1 To cnt
            rdatas(i) = New FileFormat.EstmSteelxStructure
        Next

        ' Despite its name, whereinfo is a complete SQL statement executed as given; the default
        ' selects every column of EstmSteel.
        sqls = whereinfo
        Try
            Me._command.CommandText = sqls
            reader = Me._command.ExecuteReader
            ' cnt is reused as the row index and starts at 1 to match the 1-based slots; after the
            ' loop it equals the number of rows mapped plus one.
            cnt = 1
            Do
                reader.Read()
                ' The loop exits here when the result set has no rows.
                If reader.HasRows = False Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped, so the field keeps its value from the fresh
                    ' instance.
                    If reader.IsDBNull(i) Then Continue For
                    colmn = reader.GetName(i)
                    ' Columns are matched by name against the CommonConst constants, so column
                    ' order in the query does not matter and unmatched columns are ignored without
                    ' error; a new column needs its own Case here to be read.
                    Select Case colmn
                        ' Each Case looks the value up again by column name and assigns it to the
                        ' member with the matching name.
                        Case CommonConst.ID : rdatas(cnt).ID = reader(CommonConst.ID)
                        Case CommonConst.BuzaiType : rdatas(cnt).BuzaiType = reader(CommonConst.BuzaiType)

                        Case CommonConst.Fugo : rdatas(cnt).Fugo = reader(CommonConst.Fugo)
                        Case CommonConst.Kai : rdatas(cnt).Kai = reader(CommonConst.Kai)
                        Case CommonConst.X1 : rdatas(cnt).X1 = reader(CommonConst.X1)
                        Case CommonConst.Y1 : rdatas(cnt).Y1 = reader(CommonConst.Y1)
                        Case CommonConst.X2 : rdatas(cnt).X2 = reader(CommonConst.X2)
                        Case CommonConst.Y2 : rdatas(cnt).Y2 = reader(CommonConst.Y2)
                        ' The dotted constants map column names onto members of nested parts of
                        ' the structure, such as Offset, Sigu, TugiteBozai, TugitePlate and
                        ' TugiteBolt.
                        Case CommonConst.Offset.X1 : rdatas(cnt).Offset.X1 = reader(CommonConst.Offset.X1)
                        Case CommonConst.Offset.Y1 : rdatas(cnt).Offset.Y1 = reader(CommonConst.Offset.Y1)
                        Case CommonConst.Offset.X2 : rdatas(cnt).Offset.X2 = reader(CommonConst.Offset.X2)
                        Case CommonConst.Offset.Y2 : rdatas(cnt).Offset.Y2 = reader(CommonConst.Offset.Y2)
                        Case CommonConst.Danmen_Keijyo : rdatas(cnt).Danmen_Keijyo = reader(CommonConst.Danmen_Keijyo)
                        Case CommonConst.Danmen_Sunpo : rdatas(cnt).Danmen_Sunpo = reader(CommonConst.Danmen_Sunpo)
                        Case CommonConst.Danmen_Area : rdatas(cnt).Danmen_Area = reader(CommonConst.Danmen_Area)
                        Case CommonConst.Mate : rdatas(cnt).Mate = reader(CommonConst.Mate)
                        Case CommonConst.Leng : rdatas(cnt).Leng = reader(CommonConst.Leng)

                        Case CommonConst.LLFlag : rdatas(cnt).LLFlag = reader(CommonConst.LLFlag)
                        Case CommonConst.NN : rdatas(cnt).NN = reader(CommonConst.NN)
                        Case CommonConst.WeightUnit : rdatas(cnt).WeightUnit = reader(CommonConst.WeightUnit)
                        Case CommonConst.WeightHon : rdatas(cnt).WeightHon = reader(CommonConst.WeightHon)
                        Case CommonConst.Weight : rdatas(cnt).Weight = reader(CommonConst.Weight)
                        Case CommonConst.Sigu.S : rdatas(cnt).Sigu.S = reader(CommonConst.Sigu.S)
                        Case CommonConst.Sigu.E : rdatas(cnt).Sigu.E = reader(CommonConst.Sigu.E)
                        Case CommonConst.TugiteBozai.Hoko : rdatas(cnt).TugiteBozai.Hoko = reader(CommonConst.TugiteBozai.Hoko)
                        Case CommonConst.TugiteBozai.Sunpo : rdatas(cnt).TugiteBozai.Sunpo = reader(CommonConst.TugiteBozai.Sunpo)
                        Case CommonConst.TugiteBozai.h3 : rdatas(cnt).TugiteBozai.h3 = reader(CommonConst.TugiteBozai.h3)
                        Case CommonConst.TugiteBozai.h4 : rdatas(cnt).TugiteBozai.h4 = reader(CommonConst.TugiteBozai.h4)
                        Case CommonConst.TugiteBozai.Mate : rdatas(cnt).TugiteBozai.Mate = reader(CommonConst.TugiteBozai.Mate)
                        ' The FlanOut, FlanIn, web and webH4 groups repeat the same six members,
                        ' Sunpo, t, Mate, WeiPlate, NN and Weight, so a change to one group
                        ' usually applies to all four.
                        Case CommonConst.TugitePlate.FlanOut.Sunpo : rdatas(cnt).TugitePlate.FlanOut.Sunpo = reader(CommonConst.TugitePlate.FlanOut.Sunpo)
                        Case CommonConst.TugitePlate.FlanOut.t : rdatas(cnt).TugitePlate.FlanOut.t = reader(CommonConst.TugitePlate.FlanOut.t)
                        Case CommonConst.TugitePlate.FlanOut.Mate : rdatas(cnt).TugitePlate.FlanOut.Mate = reader(CommonConst.TugitePlate.FlanOut.Mate)
                        Case CommonConst.TugitePlate.FlanOut.WeiPlate : rdatas(cnt).TugitePlate.FlanOut.WeiPlate = reader(CommonConst.TugitePlate.FlanOut.WeiPlate)
                        Case CommonConst.TugitePlate.FlanOut.NN : rdatas(cnt).TugitePlate.FlanOut.NN = reader(CommonConst.TugitePlate.FlanOut.NN)
                        Case CommonConst.TugitePlate.FlanOut.Weight : rdatas(cnt).TugitePlate.FlanOut.Weight = reader(CommonConst.TugitePlate.FlanOut.Weight)

                        Case CommonConst.TugitePlate.FlanIn.Sunpo : rdatas(cnt).TugitePlate.FlanIn.Sunpo = reader(CommonConst.TugitePlate.FlanIn.Sunpo)
                        Case CommonConst.TugitePlate.FlanIn.t : rdatas(cnt).TugitePlate.FlanIn.t = reader(CommonConst.TugitePlate.FlanIn.t)
                        Case CommonConst.TugitePlate.FlanIn.Mate : rdatas(cnt).TugitePlate.FlanIn.Mate = reader(CommonConst.TugitePlate.FlanIn.Mate)
                        Case CommonConst.TugitePlate.FlanIn.WeiPlate : rdatas(cnt).TugitePlate.FlanIn.WeiPlate = reader(CommonConst.TugitePlate.FlanIn.WeiPlate)
                        Case CommonConst.TugitePlate.FlanIn.NN : rdatas(cnt).TugitePlate.FlanIn.NN = reader(CommonConst.TugitePlate.FlanIn.NN)
                        Case CommonConst.TugitePlate.FlanIn.Weight : rdatas(cnt).TugitePlate.FlanIn.Weight = reader(CommonConst.TugitePlate.FlanIn.Weight)

                        Case CommonConst.TugitePlate.web.Sunpo : rdatas(cnt).TugitePlate.web.Sunpo = reader(CommonConst.TugitePlate.web.Sunpo)
                        Case CommonConst.TugitePlate.web.t : rdatas(cnt).TugitePlate.web.t = reader(CommonConst.TugitePlate.web.t)
                        Case CommonConst.TugitePlate.web.Mate : rdatas(cnt).TugitePlate.web.Mate = reader(CommonConst.TugitePlate.web.Mate)
                        Case CommonConst.TugitePlate.web.WeiPlate : rdatas(cnt).TugitePlate.web.WeiPlate = reader(CommonConst.TugitePlate.web.WeiPlate)
                        Case CommonConst.TugitePlate.web.NN : rdatas(cnt).TugitePlate.web.NN = reader(CommonConst.TugitePlate.web.NN)
                        Case CommonConst.TugitePlate.web.Weight : rdatas(cnt).TugitePlate.web.Weight = reader(CommonConst.TugitePlate.web.Weight)

                        Case CommonConst.TugitePlate.webH4.Sunpo : rdatas(cnt).TugitePlate.webH4.Sunpo = reader(CommonConst.TugitePlate.webH4.Sunpo)
                        Case CommonConst.TugitePlate.webH4.t : rdatas(cnt).TugitePlate.webH4.t = reader(CommonConst.TugitePlate.webH4.t)
                        Case CommonConst.TugitePlate.webH4.Mate : rdatas(cnt).TugitePlate.webH4.Mate = reader(CommonConst.TugitePlate.webH4.Mate)
                        Case CommonConst.TugitePlate.webH4.WeiPlate : rdatas(cnt).TugitePlate.webH4.WeiPlate = reader(CommonConst.TugitePlate.webH4.WeiPlate)
                        Case CommonConst.TugitePlate.webH4.NN : rdatas(cnt).TugitePlate.webH4.NN = reader(CommonConst.TugitePlate.webH4.NN)
                        Case CommonConst.TugitePlate.webH4.Weight : rdatas(cnt).TugitePlate.webH4.Weight = reader(CommonConst.TugitePlate.webH4.Weight)
                        Case CommonConst.TugitePlate.OneSetWeight : rdatas(cnt).TugitePlate.OneSetWeight = reader(CommonConst.TugitePlate.OneSetWeight)

                        ' The bolt groups Flan, web and webH4 share the members Kei, KubiLen,
                        ' Mate, Matrix, MatrixFlag and NN.
                        Case CommonConst.TugiteBolt.Flan.Kei : rdatas(cnt).TugiteBolt.Flan.Kei = reader(CommonConst.TugiteBolt.Flan.Kei)
                        Case CommonConst.TugiteBolt.Flan.KubiLen : rdatas(cnt).TugiteBolt.Flan.KubiLen = reader(CommonConst.TugiteBolt.Flan.KubiLen)
                        Case CommonConst.TugiteBolt.Flan.Mate : rdatas(cnt).TugiteBolt.Flan.Mate = reader(CommonConst.TugiteBolt.Flan.Mate)
                        Case CommonConst.TugiteBolt.Flan.Matrix : rdatas(cnt).TugiteBolt.Flan.Matrix = reader(CommonConst.TugiteBolt.Flan.Matrix)
                        Case CommonConst.TugiteBolt.Flan.MatrixFlag : rdatas(cnt).TugiteBolt.Flan.MatrixFlag = reader(CommonConst.TugiteBolt.Flan.MatrixFlag)
                        Case CommonConst.TugiteBolt.Flan.NN : rdatas(cnt).TugiteBolt.Flan.NN = reader(CommonConst.TugiteBolt.Flan.NN)
                        Case CommonConst.TugiteBolt.web.Kei : rdatas(cnt).TugiteBolt.web.Kei = reader(CommonConst.TugiteBolt.web.Kei)
                        Case CommonConst.TugiteBolt.web.KubiLen : rdatas(cnt).TugiteBolt.web.KubiLen = reader(CommonConst.TugiteBolt.web.KubiLen)
                        Case CommonConst.TugiteBolt.web.Mate : rdatas(cnt).TugiteBolt.web.Mate = reader(CommonConst.TugiteBolt.web.Mate)
                        Case CommonConst.TugiteBolt.web.Matrix : rdatas(cnt).TugiteBolt.web.Matrix = reader(CommonConst.TugiteBolt.web.Matrix)
                        Case CommonConst.TugiteBolt.web.MatrixFlag : rdatas(cnt).TugiteBolt.web.MatrixFlag = reader(CommonConst.TugiteBolt.web.MatrixFlag)
                        Case CommonConst.TugiteBolt.web.NN : rdatas(cnt).TugiteBolt.web.NN = reader(CommonConst.TugiteBolt.web.NN)
                        Case CommonConst.TugiteBolt.webH4.Kei : rdatas(cnt).TugiteBolt.webH4.Kei = reader(CommonConst.TugiteBolt.webH4.Kei)
                        Case CommonConst.TugiteBolt.webH4.KubiLen : rdatas(cnt).TugiteBolt.webH4.KubiLen = reader(CommonConst.TugiteBolt.webH4.KubiLen)
                        Case CommonConst.TugiteBolt.webH4.Mate : rdatas(cnt).TugiteBolt.webH4.Mate = reader(CommonConst.TugiteBolt.webH4.Mate)
                        Case CommonConst.TugiteBolt.webH4.Matrix : rdatas(cnt).TugiteBolt.webH4.Matrix = reader(CommonConst.TugiteBolt.webH4.Matrix)
                        Case CommonConst.TugiteBolt.webH4.MatrixFlag : rdatas(cnt).TugiteBolt.webH4.MatrixFlag = reader(CommonConst.TugiteBolt.webH4.MatrixFlag)
                        Case CommonConst.TugiteBolt.webH4.NN : rdatas(cnt).TugiteBolt.webH4.NN = reader(CommonConst.TugiteBolt.webH4.NN)

                    End Select
                Next
                ' Advances to the next slot after every row, even when none of its columns matched
                ' a Case.
                cnt = cnt + 1
            Loop
            ' Closes the reader on the normal path before the row check; the Finally block covers
            ' paths that leave through an exception.
            reader.Close()
            ' cnt still being 1 means no row was mapped, so the method returns 10000 even though
            ' the statement ran without error.
            If cnt < 2 Then ret = 10000
        Catch er As SQLite.SQLiteException
            ' SQLite failures return the provider's ErrorCode, and _lastErrorMessage is not set on
            ' this path.
            ret = er.ErrorCode
        Catch ex As Exception
            ' Any other exception stores its message and returns the same 10000 code as the
            ' no-rows case, so the code alone does not tell the two apart.
            Me._lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' The IsClosed check avoids closing a reader that was already closed on the normal
            ' path.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        ' This method only clears _succeeded and never sets it back to True.
        If ret <> 0 Then Me._succeeded = False
        ' Closes the connection only when this method opened it, so a caller managing the
        ' connection keeps it open.
        If AutoAccess = True Then Me.Close()
        Return ret
    End Function

End Class
