' Reads tag display settings from a SQLite database into caller-supplied structures for class DB.
' ReadTagStructure selects one row by three integer keys and copies each non-null column into the
' matching field of a ScadTagStxStructure. ReadParamCsv first counts the matching rows, sizes the
' ParamCsv array of a ScadTagDefxStructure from that count, then fills it from a second query.
' Both build SQL text from shared constant fragments and run it through the shared _command
' object. Each reports 0 on success, the SQLite error code on a database error, or 10000 with
' _lastErrorMessage set for other failures, and the mcode flag switches each to an alternate table
' fragment.
Imports System.Data.SQLite
Partial Public Class DB

    '-------------------------------------------------------------------------------
    '	関数名	: ReadTagStructure
    '	機能	: 設定リストテーブルの読込
    '	引数	: Integer	：[INP]タグ文字表示形式(1～16)
    '		: Integer	：[INP]表示形式表示No(1～10)
	'			: Integer	：[INP]読込つよ番号(1～15)
    '			: ScadTagStxStructure	：[OUT]xxxxテーブル構造体
    '	戻り値	: Integer	：０＝正常、１０００～＝SQLERROR発生、１００００～＝その他のERROR
    Private Function ReadTagStructure(ByVal arAction As Integer, ByVal arNo As Integer, ByVal arStrongType As Integer, ByRef arstt As FileFormat.ScadTagStxStructure, Optional mcode As Boolean = False) As Integer
		' Success is the default; only the no-row check and the catch blocks overwrite it.
		ReadTagStructure = 0

        Dim wsqlstr1 As String = ""
		Dim wsqlstr2 As String = ""
		Dim wsqlstr3 As String = ""
		Dim wstr As String
        Dim sdr As SQLiteDataReader = Nothing
        Dim wflg As Boolean = False

        If mcode = True Then
            wsqlstr1 = cFRS_tag_stx_mcode
        Else
            wsqlstr1 = cFRS_tag_stx
        End If


        ' The three key values are concatenated straight into the WHERE text, so arAction 2, arNo
        ' 5 and arStrongType 1 append "2", "5" and "1" after their respective key fragments.
        wsqlstr2 = cFRC_where_KEY3 + CStr(arAction) + cFRC_and_TO4 + CStr(arNo) + cFRC_and_TO5 + CStr(arStrongType)

		wsqlstr3 = cFRC_SELECT + wsqlstr1 + wsqlstr2

		Try
			_command.CommandText = wsqlstr3
			sdr = _command.ExecuteReader()

			' Only the first matching row is read; any further rows are ignored.
			sdr.Read()

			If (sdr.HasRows = True) Then

				'■テーブルの内容を読み込む
				For ii = 0 To sdr.FieldCount - 1
					' Null columns are skipped, so the matching field of arstt keeps whatever
					' value it had before the call; columns whose names match no constant are
					' ignored as well.
					If sdr.IsDBNull(ii) = False Then
						wstr = sdr.GetName(ii)
						Select Case wstr
							Case cFRS_TblID
                                arstt.TableId = CType(sdr(cFRS_TblID), Integer)
                            Case cFRS_TableNo
                                arstt.TableNo = CType(sdr(cFRS_TableNo), Integer)
                            Case cFRS_Kind
                                arstt.Kind = CType(sdr(cFRS_Kind), Integer)
                            Case cFRS_MojiSizeB
                                arstt.MojiSizeB = CType(sdr(cFRS_MojiSizeB), Double)
                            Case cFRS_MojiSizeBspace
                                arstt.MojiSizeBspace = CType(sdr(cFRS_MojiSizeBspace), Double)
                            Case cFRS_MojiSizeBratio
                                arstt.MojiSizeBratio = CType(sdr(cFRS_MojiSizeBratio), Double)
                            Case cFRS_MojiSizeS
                                arstt.MojiSizeS = CType(sdr(cFRS_MojiSizeS), Double)
                            Case cFRS_MojiSizeSspace
                                arstt.MojiSizeSspace = CType(sdr(cFRS_MojiSizeSspace), Double)
                            Case cFRS_MojiSizeSratio
                                arstt.MojiSizeSratio = CType(sdr(cFRS_MojiSizeSratio), Double)
                            Case cFRS_MojiSizeN
                                arstt.MojiSizeN = CType(sdr(cFRS_MojiSizeN), Double)
                            Case cFRS_MojiSizeNspace
                                arstt.MojiSizeNspace = CType(sdr(cFRS_MojiSizeNspace), Double)
                            Case cFRS_MojiSizeNratio
                                arstt.MojiSizeNratio = CType(sdr(cFRS_MojiSizeNratio), Double)
                            Case cFRS_TagStyle1
                                arstt.TagStyle1 = CType(sdr(cFRS_TagStyle1), Integer)
                            Case cFRS_TagStyle2
                                arstt.TagStyle2 = CType(sdr(cFRS_TagStyle2), Integer)
                            Case cFRS_TagStyleSunpo
                                arstt.TagStyleSunpo = CType(sdr(cFRS_TagStyleSunpo), Double)
                            Case cFRS_ItemType1
                                arstt.ItemType1 = CType(sdr(cFRS_ItemType1), Integer)
                            Case cFRS_ItemType2
                                arstt.ItemType2 = CType(sdr(cFRS_ItemType2), Integer)
                            Case cFRS_ItemOnOff1
                                arstt.ItemOnOff1 = CType(sdr(cFRS_ItemOnOff1), Integer)
                            Case cFRS_T1
                                arstt.TextLength1 = CType(sdr(cFRS_T1), Integer)
                            Case cFRS_T2
                                arstt.TextLength2 = CType(sdr(cFRS_T2), Integer)
                            Case cFRS_H1
                                arstt.LineHeight1 = CType(sdr(cFRS_H1), Double)
                            Case cFRS_H2
                                arstt.LineHeight2 = CType(sdr(cFRS_H2), Double)
                            Case cFRS_H3
                                arstt.LineHeight3 = CType(sdr(cFRS_H3), Double)
                            Case cFRS_H4
                                arstt.LineHeight4 = CType(sdr(cFRS_H4), Double)
                            Case cFRS_i1
                                arstt.ItemIndex1 = CType(sdr(cFRS_i1), Double)
                            Case cFRS_i2
                                arstt.ItemIndex2 = CType(sdr(cFRS_i2), Double)
                            Case cFRS_Pos1
                                arstt.Pos1 = CType(sdr(cFRS_Pos1), Integer)
                            Case cFRS_Pos2
                                arstt.Pos2 = CType(sdr(cFRS_Pos2), Integer)
                        End Select
                    End If
                Next

				' Records that a row was found so the result stays 0.
				wflg = True
			End If
			sdr.Close()

			' A query with no matching row is reported as 10000, and arstt is then left as the
			' caller passed it.
			If wflg = False Then
				ReadTagStructure = 10000
			End If

		Catch ex As SQLiteException			'SQLiteExceptionをキャッチする
			' The SQLite error code itself becomes the result; _lastErrorMessage is not set on
			' this path.
			ReadTagStructure = ex.ErrorCode	'エラーコードを返す
			Exit Function
		Catch ex As Exception
			' Only non-SQLite failures record their message for the caller.
			_lastErrorMessage = ex.Message
			ReadTagStructure = 10000
			Exit Function
		Finally
			' Closes the reader when an exception skipped the Close inside the Try block.
			If sdr IsNot Nothing AndAlso Not sdr.IsClosed Then
				sdr.Close()
			End If
		End Try

	End Function

    '-------------------------------------------------------------------------------
    '	関数名	: ReadParamCsv
    '	機能	: 模様付配置文字可変長データDEFテーブルの全件読込
    '	引数	: Integer	    ：[INP]表示形式ダイアログのdialognoに対応する表示形式
    '			: ScadTagDefxStructure	：[OUT]TAGDEFXテーブル構造体
    '	戻り値	: Integer	：０＝正常、１０００～＝SQLERROR発生、１００００～＝その他のERROR
    Private Function ReadParamCsv(ByVal arNo As Integer, ByRef arTag As FileFormat.ScadTagDefxStructure, Optional mcode As Boolean = False) As Integer

        Dim ret As Integer
		Dim wsqlstr1 As String = ""
		Dim wsqlstr2 As String = ""
		Dim wsqlstr3 As String = ""
        Dim rcdcnt As Integer
        Dim sdr As SQLiteDataReader = Nothing

		' ret starts at 0 and is set only on failures, so the final Return ret yields 0 on
		' success; the early exit below returns this 0 through the function name.
		ReadParamCsv = 0

        If mcode = True Then
            wsqlstr1 = cFRS_tag_defx_mcode
        Else
            wsqlstr1 = cFRS_tag_defx
        End If

        ' The same WHERE fragment feeds both the count and the select, so the array size is taken
        ' from the same condition as the rows read; cFRS_ParamCsv_end is appended after the key.
        wsqlstr2 = cFRC_where_KEY3 + CStr(arNo) + cFRS_ParamCsv_end

		wsqlstr3 = cFRC_SELECT + wsqlstr1 + wsqlstr2

        ' GetRecordNumber receives the table and condition fragments separately and supplies the
        ' row count used to size the array.
        rcdcnt = GetRecordNumber(wsqlstr1, wsqlstr2)
        ' With no matching rows the array is still allocated with one element, so the caller gets
        ' a non-null array and a result of 0 rather than an error.
        If rcdcnt < 1 Then
            ReDim arTag.ParamCsv(0)
            ret = 0
            Exit Function
        End If

        ' ReDim to rcdcnt gives indices 0 to rcdcnt; rows are stored from index 1, so for 3 rows
        ' ParamCsv(1) to ParamCsv(3) hold values and ParamCsv(0) stays empty.
        ReDim arTag.ParamCsv(rcdcnt)

        Try
            _command.CommandText = wsqlstr3
            sdr = _command.ExecuteReader()

            rcdcnt = 0
            Do While (True)
                sdr.Read()

                If (sdr.HasRows = False) Then
                    Exit Do
                End If

                ' Incremented before storing, so the first row lands at index 1 and each later row
                ' one slot higher.
                rcdcnt = rcdcnt + 1

                '■テーブルの内容を読み込む
                For ii = 0 To sdr.FieldCount - 1
                    If sdr.IsDBNull(ii) = False Then
                        Dim cname As String = sdr.GetName(ii)

                        Select Case cname
                            ' A null ParamCsv column leaves that slot Nothing while the index
                            ' still advances.
                            Case cFRS_ParamCsv
                                arTag.ParamCsv(rcdcnt) = CStr(sdr(cFRS_ParamCsv))
                        End Select
                    End If
                Next
            Loop
            sdr.Close()

            If rcdcnt = 0 Then              '読み込み出来なかった
                ret = 10000
            End If

        Catch ex As SQLiteException			'SQLiteExceptionをキャッチする
            ' On either catch path the array keeps its new size, holding only the rows stored
            ' before the failure.
            ret = ex.ErrorCode	'エラーコードを返す
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If sdr IsNot Nothing AndAlso Not sdr.IsClosed Then
                sdr.Close()
            End If
        End Try

        Return ret

    End Function

End Class
