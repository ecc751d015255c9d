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
        Dim q As SQLite.SQLiteDataReader = Nothing
        Dim colmn As String
        Dim sqls As String

        Dim TableNamestr As String = TableEstmSteel
        ' Callers always get an array back; slot 0 is never filled, so records are 1-based.
        ReDim rdatas(0)

        ' With AutoAccess on, this call opens and closes the connection itself; otherwise the
        ' caller must already have it open and keeps ownership of it.
        If AutoAccess = True Then Me.Open()

        'Check and Init Record
        cnt = Me.GetRecordNumber(TableNamestr, "")
        ' An empty table counts as success (0), and rdatas holds only the unused slot 0.
        If cnt < 1 Then
            If AutoAccess = True Then Me.Close()
            Return 0
        End If
        ' The array has one extra element so index 0 stays unused; for example, 5 rows gives
        ' rdatas(0) to rdatas(5).
        ReDim rdatas(cnt)
        For i = 1 To cnt
            ' Records are created before reading, so any column that is missing or NULL keeps the
            ' value set here.
            rdatas(i) = New FileFormat.EstmSteelxStructure
        Next

        ' whereinfo is a complete SQL statement, not just a WHERE clause, and it runs exactly as
        ' given. The default reads every row.
        sqls = whereinfo
        Try
            Me._command.CommandText = sqls
            q = Me._command.ExecuteReader
            ' cnt now serves as the 1-based index of the record being filled.
            cnt = 1
            Do
                q.Read()
                If q.HasRows = False Then Exit Do
                For i = 0 To q.FieldCount - 1
                    ' NULL columns are skipped, so the record keeps its constructed value for that
                    ' field.
                    If q.IsDBNull(i) Then Continue For
                    colmn = q.GetName(i)
                    ' Columns are matched by name, so their order in the table does not matter,
                    ' and columns with no matching Case are ignored.
                    Select Case colmn
                        ' Each value is assigned to a typed field by implicit conversion. If a
                        ' stored value cannot convert, it falls into the general Catch and gives
                        ' 10000.
                        Case CommonConst.ID : rdatas(cnt).ID = q(CommonConst.ID)
                        Case CommonConst.BuzaiType : rdatas(cnt).BuzaiType = q(CommonConst.BuzaiType)

                        Case CommonConst.Fugo : rdatas(cnt).Fugo = q(CommonConst.Fugo)
                        Case CommonConst.Kai : rdatas(cnt).Kai = q(CommonConst.Kai)
                        Case CommonConst.X1 : rdatas(cnt).X1 = q(CommonConst.X1)
                        Case CommonConst.Y1 : rdatas(cnt).Y1 = q(CommonConst.Y1)
                        Case CommonConst.X2 : rdatas(cnt).X2 = q(CommonConst.X2)
                        Case CommonConst.Y2 : rdatas(cnt).Y2 = q(CommonConst.Y2)
                        Case CommonConst.Offset.X1 : rdatas(cnt).Offset.X1 = q(CommonConst.Offset.X1)
                        Case CommonConst.Offset.Y1 : rdatas(cnt).Offset.Y1 = q(CommonConst.Offset.Y1)
                        Case CommonConst.Offset.X2 : rdatas(cnt).Offset.X2 = q(CommonConst.Offset.X2)
                        Case CommonConst.Offset.Y2 : rdatas(cnt).Offset.Y2 = q(CommonConst.Offset.Y2)
                        Case CommonConst.Danmen_Keijyo : rdatas(cnt).Danmen_Keijyo = q(CommonConst.Danmen_Keijyo)
                        Case CommonConst.Danmen_Sunpo : rdatas(cnt).Danmen_Sunpo = q(CommonConst.Danmen_Sunpo)
                        Case CommonConst.Danmen_Area : rdatas(cnt).Danmen_Area = q(CommonConst.Danmen_Area)
                        Case CommonConst.Mate : rdatas(cnt).Mate = q(CommonConst.Mate)
                        Case CommonConst.Leng : rdatas(cnt).Leng = q(CommonConst.Leng)

                        Case CommonConst.LLFlag : rdatas(cnt).LLFlag = q(CommonConst.LLFlag)
                        Case CommonConst.NN : rdatas(cnt).NN = q(CommonConst.NN)
                        Case CommonConst.WeightUnit : rdatas(cnt).WeightUnit = q(CommonConst.WeightUnit)
                        Case CommonConst.WeightHon : rdatas(cnt).WeightHon = q(CommonConst.WeightHon)
                        Case CommonConst.Weight : rdatas(cnt).Weight = q(CommonConst.Weight)
                        Case CommonConst.Sigu.S : rdatas(cnt).Sigu.S = q(CommonConst.Sigu.S)
                        Case CommonConst.Sigu.E : rdatas(cnt).Sigu.E = q(CommonConst.Sigu.E)
                        Case CommonConst.TugiteBozai.Hoko : rdatas(cnt).TugiteBozai.Hoko = q(CommonConst.TugiteBozai.Hoko)
                        Case CommonConst.TugiteBozai.Sunpo : rdatas(cnt).TugiteBozai.Sunpo = q(CommonConst.TugiteBozai.Sunpo)
                        Case CommonConst.TugiteBozai.h3 : rdatas(cnt).TugiteBozai.h3 = q(CommonConst.TugiteBozai.h3)
                        Case CommonConst.TugiteBozai.h4 : rdatas(cnt).TugiteBozai.h4 = q(CommonConst.TugiteBozai.h4)
                        Case CommonConst.TugiteBozai.Mate : rdatas(cnt).TugiteBozai.Mate = q(CommonConst.TugiteBozai.Mate)
                        Case CommonConst.TugitePlate.FlanOut.Sunpo : rdatas(cnt).TugitePlate.FlanOut.Sunpo = q(CommonConst.TugitePlate.FlanOut.Sunpo)
                        Case CommonConst.TugitePlate.FlanOut.t : rdatas(cnt).TugitePlate.FlanOut.t = q(CommonConst.TugitePlate.FlanOut.t)
                        Case CommonConst.TugitePlate.FlanOut.Mate : rdatas(cnt).TugitePlate.FlanOut.Mate = q(CommonConst.TugitePlate.FlanOut.Mate)
                        Case CommonConst.TugitePlate.FlanOut.WeiPlate : rdatas(cnt).TugitePlate.FlanOut.WeiPlate = q(CommonConst.TugitePlate.FlanOut.WeiPlate)
                        Case CommonConst.TugitePlate.FlanOut.NN : rdatas(cnt).TugitePlate.FlanOut.NN = q(CommonConst.TugitePlate.FlanOut.NN)
                        Case CommonConst.TugitePlate.FlanOut.Weight : rdatas(cnt).TugitePlate.FlanOut.Weight = q(CommonConst.TugitePlate.FlanOut.Weight)

                        Case CommonConst.TugitePlate.FlanIn.Sunpo : rdatas(cnt).TugitePlate.FlanIn.Sunpo = q(CommonConst.TugitePlate.FlanIn.Sunpo)
                        Case CommonConst.TugitePlate.FlanIn.t : rdatas(cnt).TugitePlate.FlanIn.t = q(CommonConst.TugitePlate.FlanIn.t)
                        Case CommonConst.TugitePlate.FlanIn.Mate : rdatas(cnt).TugitePlate.FlanIn.Mate = q(CommonConst.TugitePlate.FlanIn.Mate)
                        Case CommonConst.TugitePlate.FlanIn.WeiPlate : rdatas(cnt).TugitePlate.FlanIn.WeiPlate = q(CommonConst.TugitePlate.FlanIn.WeiPlate)
                        Case CommonConst.TugitePlate.FlanIn.NN : rdatas(cnt).TugitePlate.FlanIn.NN = q(CommonConst.TugitePlate.FlanIn.NN)
                        Case CommonConst.TugitePlate.FlanIn.Weight : rdatas(cnt).TugitePlate.FlanIn.Weight = q(CommonConst.TugitePlate.FlanIn.Weight)

                        Case CommonConst.TugitePlate.web.Sunpo : rdatas(cnt).TugitePlate.web.Sunpo = q(CommonConst.TugitePlate.web.Sunpo)
                        Case CommonConst.TugitePlate.web.t : rdatas(cnt).TugitePlate.web.t = q(CommonConst.TugitePlate.web.t)
                        Case CommonConst.TugitePlate.web.Mate : rdatas(cnt).TugitePlate.web.Mate = q(CommonConst.TugitePlate.web.Mate)
                        Case CommonConst.TugitePlate.web.WeiPlate : rdatas(cnt).TugitePlate.web.WeiPlate = q(CommonConst.TugitePlate.web.WeiPlate)
                        Case CommonConst.TugitePlate.web.NN : rdatas(cnt).TugitePlate.web.NN = q(CommonConst.TugitePlate.web.NN)
                        Case CommonConst.TugitePlate.web.Weight : rdatas(cnt).TugitePlate.web.Weight = q(CommonConst.TugitePlate.web.Weight)

                        Case CommonConst.TugitePlate.webH4.Sunpo : rdatas(cnt).TugitePlate.webH4.Sunpo = q(CommonConst.TugitePlate.webH4.Sunpo)
                        Case CommonConst.TugitePlate.webH4.t : rdatas(cnt).TugitePlate.webH4.t = q(CommonConst.TugitePlate.webH4.t)
                        Case CommonConst.TugitePlate.webH4.Mate : rdatas(cnt).TugitePlate.webH4.Mate = q(CommonConst.TugitePlate.webH4.Mate)
                        Case CommonConst.TugitePlate.webH4.WeiPlate : rdatas(cnt).TugitePlate.webH4.WeiPlate = q(CommonConst.TugitePlate.webH4.WeiPlate)
                        Case CommonConst.TugitePlate.webH4.NN : rdatas(cnt).TugitePlate.webH4.NN = q(CommonConst.TugitePlate.webH4.NN)
                        Case CommonConst.TugitePlate.webH4.Weight : rdatas(cnt).TugitePlate.webH4.Weight = q(CommonConst.TugitePlate.webH4.Weight)
                        Case CommonConst.TugitePlate.OneSetWeight : rdatas(cnt).TugitePlate.OneSetWeight = q(CommonConst.TugitePlate.OneSetWeight)

                        Case CommonConst.TugiteBolt.Flan.Kei : rdatas(cnt).TugiteBolt.Flan.Kei = q(CommonConst.TugiteBolt.Flan.Kei)
                        Case CommonConst.TugiteBolt.Flan.KubiLen : rdatas(cnt).TugiteBolt.Flan.KubiLen = q(CommonConst.TugiteBolt.Flan.KubiLen)
                        Case CommonConst.TugiteBolt.Flan.Mate : rdatas(cnt).TugiteBolt.Flan.Mate = q(CommonConst.TugiteBolt.Flan.Mate)
                        Case CommonConst.TugiteBolt.Flan.Matrix : rdatas(cnt).TugiteBolt.Flan.Matrix = q(CommonConst.TugiteBolt.Flan.Matrix)
                        Case CommonConst.TugiteBolt.Flan.MatrixFlag : rdatas(cnt).TugiteBolt.Flan.MatrixFlag = q(CommonConst.TugiteBolt.Flan.MatrixFlag)
                        Case CommonConst.TugiteBolt.Flan.NN : rdatas(cnt).TugiteBolt.Flan.NN = q(CommonConst.TugiteBolt.Flan.NN)
                        Case CommonConst.TugiteBolt.web.Kei : rdatas(cnt).TugiteBolt.web.Kei = q(CommonConst.TugiteBolt.web.Kei)
                        Case CommonConst.TugiteBolt.web.KubiLen : rdatas(cnt).TugiteBolt.web.KubiLen = q(CommonConst.TugiteBolt.web.KubiLen)
                        Case CommonConst.TugiteBolt.web.Mate : rdatas(cnt).TugiteBolt.web.Mate = q(CommonConst.TugiteBolt.web.Mate)
                        Case CommonConst.TugiteBolt.web.Matrix : rdatas(cnt).TugiteBolt.web.Matrix = q(CommonConst.TugiteBolt.web.Matrix)
                        Case CommonConst.TugiteBolt.web.MatrixFlag : rdatas(cnt).TugiteBolt.web.MatrixFlag = q(CommonConst.TugiteBolt.web.MatrixFlag)
                        Case CommonConst.TugiteBolt.web.NN : rdatas(cnt).TugiteBolt.web.NN = q(CommonConst.TugiteBolt.web.NN)
                        Case CommonConst.TugiteBolt.webH4.Kei : rdatas(cnt).TugiteBolt.webH4.Kei = q(CommonConst.TugiteBolt.webH4.Kei)
                        Case CommonConst.TugiteBolt.webH4.KubiLen : rdatas(cnt).TugiteBolt.webH4.KubiLen = q(CommonConst.TugiteBolt.webH4.KubiLen)
                        Case CommonConst.TugiteBolt.webH4.Mate : rdatas(cnt).TugiteBolt.webH4.Mate = q(CommonConst.TugiteBolt.webH4.Mate)
                        Case CommonConst.TugiteBolt.webH4.Matrix : rdatas(cnt).TugiteBolt.webH4.Matrix = q(CommonConst.TugiteBolt.webH4.Matrix)
                        Case CommonConst.TugiteBolt.webH4.MatrixFlag : rdatas(cnt).TugiteBolt.webH4.MatrixFlag = q(CommonConst.TugiteBolt.webH4.MatrixFlag)
                        Case CommonConst.TugiteBolt.webH4.NN : rdatas(cnt).TugiteBolt.webH4.NN = q(CommonConst.TugiteBolt.webH4.NN)

                    End Select
                Next
                ' After the loop, cnt is one past the last record written. For example, 3 rows
                ' read leaves cnt = 4.
                cnt = cnt + 1
            Loop
            q.Close()
            ' If the statement returns no rows, this is reported as 10000 even though the table
            ' itself is not empty.
            If cnt < 2 Then ret = 10000
        Catch er As SQLite.SQLiteException
            ' For SQLite failures the SQLite error code is returned, and _lastErrorMessage is not
            ' updated.
            ret = er.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            ' Any other failure is reported as 10000, and its message is kept for the caller.
            ret = 10000
        Finally
            If q IsNot Nothing AndAlso Not q.IsClosed Then q.Close()
        End Try
        ' This only ever clears _succeeded and never sets it back to True.
        If ret <> 0 Then Me._succeeded = False
        ' Only a connection opened by this call is closed here.
        If AutoAccess = True Then Me.Close()
        Return ret
    End Function

End Class
