' Reads one record of a drawing list from SQLite into a FileFormat.EstZumenListFFFxStructure. The
' query text is put together from fragments supplied by ab.SqlQueryText, and the isHaijiO flag
' picks which of two table fragments is used. The query runs through the shared _command field of
' the partial DB class. Only the first returned row is read, and each non-null column is copied
' into the structure field whose fragment matches the column name. The result code is 0 on
' success, 10000 when no row is found or an unexpected error occurs, and the SQLite error code
' when the database raises one.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' 縦断図一覧表のデータを返す
    ''' </summary>
    ''' <param name="index">取得したいデータのキー</param>
    ''' <param name="zumenList">指定キーの縦断図情報を返す</param>
    ''' <returns>エラーコード</returns>
    Private Function LoadZumenRow(index As Integer, ByRef zumenList As FileFormat.EstZumenListFFFxStructure, isHaijiO As Boolean) As Integer

        '結果
        Dim ret As Integer = 0

        'SQL文格納用
        Dim sql As String
        ' Holds the trailing fragment with the key appended; it is kept separate so the table
        ' fragment can be placed between it and the leading fragment.
        Dim sqlFromWhere As String

        '追加テーブル名
        Dim sqlAtTblEST_ZUM_N As String

        ' Declared outside the Try so the Finally block can still reach the reader and close it.
        Dim sr As SQLiteDataReader = Nothing

        ' Set only after a row has been processed, and it decides whether the method reports
        ' success or 10000.
        Dim found As Boolean = False

        ' The ByRef argument is replaced before any database work, so whatever the caller passed
        ' in is discarded even when loading fails.
        zumenList = New FileFormat.EstZumenListFFFxStructure

        'SQL文 FROM~ WHERE～
        If isHaijiO = True Then
            ' isHaijiO only chooses which fragment goes in the middle of the query; the leading
            ' and trailing fragments are the same either way.
            sqlAtTblEST_ZUM_N = ab.SqlQueryText.ΐЖ()
        Else
            sqlAtTblEST_ZUM_N = ab.SqlQueryText.Κд()
        End If

        ' The integer key is appended to the text directly. For example, index 5 gives the fse()
        ' fragment followed by "5".
        sqlFromWhere = ab.SqlQueryText.fse() & index
        ' The final text is made in this order: the fsf() fragment, then the table fragment chosen
        ' above, then the fragment with the key.
        sql = ab.SqlQueryText.fsf() & sqlAtTblEST_ZUM_N & sqlFromWhere

        Try

            'SQLコマンドにセット
            _command.CommandText = sql

            '実行
            sr = _command.ExecuteReader()
            ' The Boolean returned by Read is not used; the check below relies on HasRows. If
            ' several rows match, only the first one is copied.
            sr.Read()


            If sr.HasRows Then

                ' Every returned column is visited. Columns with no matching Case are ignored, and
                ' fields with no matching column keep the defaults from the new structure.
                For i As Integer = 0 To sr.FieldCount - 1

                    ' A NULL column is skipped, so its field keeps its default value instead of
                    ' causing a conversion failure.
                    If Not sr.IsDBNull(i) Then

                        ' The column name is compared with each fragment in turn, and the first
                        ' Case that matches copies the value.
                        Select Case sr.GetName(i)


                            Case ab.SqlQueryText.ΎΟ()
                                ' The reader value comes back as Object and is assigned to the
                                ' field. If the conversion fails, the exception goes to the
                                ' general handler and the method returns 10000.
                                zumenList.Title = sr(ab.SqlQueryText.ΎΟ())

                            Case ab.SqlQueryText.Βұ()
                                zumenList.Scale = sr(ab.SqlQueryText.Βұ())

                            Case ab.SqlQueryText.Λұ()
                                zumenList.TunagiOnOff = sr(ab.SqlQueryText.Λұ())

                            Case ab.SqlQueryText.ΛҲ()
                                zumenList.TunagiKEI = sr(ab.SqlQueryText.ΛҲ())

                            Case ab.SqlQueryText.Λҳ()
                                zumenList.TunagiPitch = sr(ab.SqlQueryText.Λҳ())

                            Case ab.SqlQueryText.ΛҸ()
                                zumenList.Kiso0UOnOff = sr(ab.SqlQueryText.ΛҸ())

                            Case ab.SqlQueryText.Λҹ()
                                zumenList.Kiso0ULength = sr(ab.SqlQueryText.Λҹ())

                            Case ab.SqlQueryText.ΛҺ()
                                zumenList.Kiso0DOnOff = sr(ab.SqlQueryText.ΛҺ())

                            Case ab.SqlQueryText.Λһ()
                                zumenList.Kiso0DLength = sr(ab.SqlQueryText.Λһ())

                            Case ab.SqlQueryText.ΛӘ()
                                zumenList.Kiso0DHookType = sr(ab.SqlQueryText.ΛӘ())

                            Case ab.SqlQueryText.Λә()
                                zumenList.Kiso0DHookLength = sr(ab.SqlQueryText.Λә())

                            Case ab.SqlQueryText.ΛӨ()
                                zumenList.Kiso1UOnOff = sr(ab.SqlQueryText.ΛӨ())

                            Case ab.SqlQueryText.Λө()
                                zumenList.Kiso1ULength = sr(ab.SqlQueryText.Λө())

                            Case ab.SqlQueryText.iet()
                                zumenList.Kiso1DOnOff = sr(ab.SqlQueryText.iet())

                            Case ab.SqlQueryText.ieu()
                                zumenList.Kiso1DLength = sr(ab.SqlQueryText.ieu())

                            Case ab.SqlQueryText.iev()
                                zumenList.Kiso1DHookType = sr(ab.SqlQueryText.iev())

                            Case ab.SqlQueryText.iew()
                                zumenList.Kiso1DHookLength = sr(ab.SqlQueryText.iew())

                            Case ab.SqlQueryText.iex()
                                zumenList.Kiso2UOnOff = sr(ab.SqlQueryText.iex())

                            Case ab.SqlQueryText.iey()
                                zumenList.Kiso2ULength = sr(ab.SqlQueryText.iey())

                            Case ab.SqlQueryText.iez()
                                zumenList.Kiso2DOnOff = sr(ab.SqlQueryText.iez())

                            Case ab.SqlQueryText.ifa()
                                zumenList.Kiso2DLength = sr(ab.SqlQueryText.ifa())

                            Case ab.SqlQueryText.ifb()
                                zumenList.Kiso2DHookType = sr(ab.SqlQueryText.ifb())

                            Case ab.SqlQueryText.Μª()
                                zumenList.Kiso2DHookLength = sr(ab.SqlQueryText.Μª())

                            Case ab.SqlQueryText.ifc()
                                zumenList.FoundColLength = sr(ab.SqlQueryText.ifc())

                            Case ab.SqlQueryText.ifd()
                                zumenList.FoundDeLength = sr(ab.SqlQueryText.ifd())

                            Case ab.SqlQueryText.ife()
                                zumenList.KuiLength = sr(ab.SqlQueryText.ife())

                            Case ab.SqlQueryText.iaq()
                                zumenList.WakuWidth1 = sr(ab.SqlQueryText.iaq())

                            Case ab.SqlQueryText.iar()
                                zumenList.WakuWidth2 = sr(ab.SqlQueryText.iar())

                            Case ab.SqlQueryText.iau()
                                zumenList.WakuHeight1 = sr(ab.SqlQueryText.iau())

                            Case ab.SqlQueryText.iav()
                                zumenList.WakuHeight2 = sr(ab.SqlQueryText.iav())

                            Case ab.SqlQueryText.Ηΰ()
                                zumenList.WakuHeight3 = sr(ab.SqlQueryText.Ηΰ())

                            Case ab.SqlQueryText.ΛΕ()
                                zumenList.ItemText1 = sr(ab.SqlQueryText.ΛΕ())

                            Case ab.SqlQueryText.ΛΖ()
                                zumenList.ItemText2 = sr(ab.SqlQueryText.ΛΖ())

                            Case ab.SqlQueryText.ΛΗ()
                                zumenList.ItemText3 = sr(ab.SqlQueryText.ΛΗ())

                            Case ab.SqlQueryText.ΛΘ()
                                zumenList.ItemText4 = sr(ab.SqlQueryText.ΛΘ())

                            Case ab.SqlQueryText.ΛΙ()
                                zumenList.ItemText5 = sr(ab.SqlQueryText.ΛΙ())

                            Case ab.SqlQueryText.ΛΚ()
                                zumenList.ItemText6 = sr(ab.SqlQueryText.ΛΚ())

                            Case ab.SqlQueryText.ΛΛ()
                                zumenList.ItemText7 = sr(ab.SqlQueryText.ΛΛ())

                            Case ab.SqlQueryText.ΛΜ()
                                zumenList.ItemText8 = sr(ab.SqlQueryText.ΛΜ())

                            Case ab.SqlQueryText.iff()
                                zumenList.WakuOnOff = sr(ab.SqlQueryText.iff())

                            Case ab.SqlQueryText.ifg()
                                zumenList.ComOnOff4 = sr(ab.SqlQueryText.ifg())

                            Case ab.SqlQueryText.Ηέ()
                                zumenList.DanOnOff1 = sr(ab.SqlQueryText.Ηέ())

                            Case ab.SqlQueryText.Ηή()
                                zumenList.DanOnOff2 = sr(ab.SqlQueryText.Ηή())


                        End Select

                    End If

                Next

                'データがある場合
                found = True

            End If

            ' Closes the reader on the normal path. The Finally block covers paths where an
            ' exception skips this line.
            sr.Close()

            'データが見つからなかった場合
            If found = False Then
                ' A missing row gets the same code as an unexpected exception, so callers cannot
                ' tell the two apart from the return value alone.
                ret = 10000
            End If


        Catch ex As SQLiteException
            ' The SQLite error code is returned unchanged. _lastErrorMessage is not updated here,
            ' so it keeps whatever value it held before.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' Only this handler records the message, for callers that read _lastErrorMessage after
            ' getting 10000.
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' The IsClosed check avoids closing a second time when the normal path has already
            ' closed the reader.
            If sr IsNot Nothing AndAlso Not sr.IsClosed Then
                sr.Close()
            End If
        End Try

        ' If an exception stopped the column loop partway, zumenList stays partly filled while ret
        ' reports the error.
        LoadZumenRow = ret

    End Function

End Class
