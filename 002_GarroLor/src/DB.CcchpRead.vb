' Loads every record of the CCCHPx table from the SQLite database into a 1-based array of
' structures, copying each non-null column by name onto a field or a nested member. The record
' count is fetched first to size and pre-build the array, then a data reader walks the query
' result and fills one element per row. When AutoAccess is set, the connection is opened and
' closed around the call. The result is an integer error code, and any non-zero code clears
' _succeeded.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib


Partial Public Class DB

	''' <summary>
	'''     CherBPデータを取り出す
	''' </summary>
	''' <param name="CCCHPdata">レコードデータの入った配列</param>
	''' <returns>エラーコード（正常時は0）</returns>
	Public Function ReadCCCHP(ByRef CCCHPdata As FileFormat.CCCHPxStructure()) As Integer
		' Stays 0 on success; otherwise it holds the SQLite error code or 10000.
		Dim myErrorCode As Integer = 0
		' The caller always gets at least a one-element array back, even when the method returns
		' early on an empty table.
		ReDim CCCHPdata(0)
		' Every return path below closes the connection again under the same AutoAccess check.
		If AutoAccess Then Open()

		'データ数取り出し
		Dim RowNumber As Integer = GetRecordNumber(css.CCCHPxTable, "")
		' An empty table is not an error here and returns 0. An empty reader further down returns
		' 10000.
		If RowNumber < 1 Then
			If AutoAccess Then Close()
			Return 0
		End If

		' Bounds are 0..RowNumber, so 3 records give 4 elements. Rows go into slots 1..3, and slot
		' 0 is not filled by the loop below.
		ReDim CCCHPdata(RowNumber)
		' Each element is constructed before any field is assigned, so the assignments below land
		' in fresh instances.
		For i = 1 To RowNumber
			CCCHPdata(i) = New FileFormat.CCCHPxStructure
		Next

		'データを取り出す
		Dim sql As String = css.GetCCCHPxTableData
		Dim dr As System.Data.SQLite.SQLiteDataReader = Nothing

		Try
			_command.CommandText = sql
			' Runs on the shared _command, whose CommandText is overwritten here.
			dr = _command.ExecuteReader

			' From here on, RowNumber is reused as the 1-based index of the element being filled.
			RowNumber = 1
			' The loop has no condition of its own. It ends only through the HasRows check after
			' each Read or through an exception.
			Do Until False
				dr.Read()
				If dr.HasRows = False Then Exit Do
				' Columns are matched by name, so their order in the query does not matter.
				' Unlisted columns are skipped, and a NULL leaves the field at its constructed
				' value.
				For i = 0 To dr.FieldCount - 1
					If dr.IsDBNull(i) = False Then
						Dim FieldName As String = dr.GetName(i)
						' With Option Strict Off, each dr(...) Object is converted implicitly at
						' run time. A value that cannot convert throws and ends up as error 10000.
						Select Case FieldName
							Case css.xKAI
								' The column name and field name differ here: xKAI is stored in
								' ZKAI.
								CCCHPdata(RowNumber).ZKAI = dr(css.xKAI)
							Case css.xFugo
								CCCHPdata(RowNumber).Fugo = dr(css.xFugo)
							Case css.xDX
								CCCHPdata(RowNumber).DX = dr(css.xDX)
							Case css.xDY
								CCCHPdata(RowNumber).DY = dr(css.xDY)
							Case css.xHtype
								CCCHPdata(RowNumber).Htype = dr(css.xHtype)
							Case css.xTHKei
								' The TH, BH, TJ and BJ groups each receive the same five members:
								' Kei, TypX, TypY, TypS and PIT.
								CCCHPdata(RowNumber).TH.Kei = dr(css.xTHKei)
							Case css.xTHTypX
								CCCHPdata(RowNumber).TH.TypX = dr(css.xTHTypX)
							Case css.xTHTypY
								CCCHPdata(RowNumber).TH.TypY = dr(css.xTHTypY)
							Case css.xTHTypS
								CCCHPdata(RowNumber).TH.TypS = dr(css.xTHTypS)
							Case css.xTHPIT
								CCCHPdata(RowNumber).TH.PIT = dr(css.xTHPIT)
							Case css.xBHKei
								CCCHPdata(RowNumber).BH.Kei = dr(css.xBHKei)
							Case css.xBHTypX
								CCCHPdata(RowNumber).BH.TypX = dr(css.xBHTypX)
							Case css.xBHTypY
								CCCHPdata(RowNumber).BH.TypY = dr(css.xBHTypY)
							Case css.xBHTypS
								CCCHPdata(RowNumber).BH.TypS = dr(css.xBHTypS)
							Case css.xBHPIT
								CCCHPdata(RowNumber).BH.PIT = dr(css.xBHPIT)
							Case css.xJtype
								CCCHPdata(RowNumber).JType = dr(css.xJtype)
							Case css.xTJKei
								CCCHPdata(RowNumber).TJ.Kei = dr(css.xTJKei)
							Case css.xTJTypX
								CCCHPdata(RowNumber).TJ.TypX = dr(css.xTJTypX)
							Case css.xTJTypY
								CCCHPdata(RowNumber).TJ.TypY = dr(css.xTJTypY)
							Case css.xTJTypS
								CCCHPdata(RowNumber).TJ.TypS = dr(css.xTJTypS)
							Case css.xTJPIT
								CCCHPdata(RowNumber).TJ.PIT = dr(css.xTJPIT)
							Case css.xBJKei
								CCCHPdata(RowNumber).BJ.Kei = dr(css.xBJKei)
							Case css.xBJTypX
								CCCHPdata(RowNumber).BJ.TypX = dr(css.xBJTypX)
							Case css.xBJTypY
								CCCHPdata(RowNumber).BJ.TypY = dr(css.xBJTypY)
							Case css.xBJTypS
								CCCHPdata(RowNumber).BJ.TypS = dr(css.xBJTypS)
							Case css.xBJPIT
								CCCHPdata(RowNumber).BJ.PIT = dr(css.xBJPIT)
							Case css.xHflag
								CCCHPdata(RowNumber).Hflag = dr(css.xHflag)
							Case css.xJflag
								CCCHPdata(RowNumber).Jflag = dr(css.xJflag)
							Case css.xAnsTHXA
								' Each of the eight Ans groups receives A, n, Aw, b, X, Pw and
								' Judg from its own column set.
								CCCHPdata(RowNumber).AnsTHX.A = dr(css.xAnsTHXA)
							Case css.xAnsTHXn
								CCCHPdata(RowNumber).AnsTHX.n = dr(css.xAnsTHXn)
							Case css.xAnsTHXAw
								CCCHPdata(RowNumber).AnsTHX.Aw = dr(css.xAnsTHXAw)
							Case css.xAnsTHXb
								CCCHPdata(RowNumber).AnsTHX.b = dr(css.xAnsTHXb)
							Case css.xAnsTHXX
								CCCHPdata(RowNumber).AnsTHX.X = dr(css.xAnsTHXX)
							Case css.xAnsTHXPw
								CCCHPdata(RowNumber).AnsTHX.Pw = dr(css.xAnsTHXPw)
							Case css.xAnsTHXJudg
								CCCHPdata(RowNumber).AnsTHX.Judg = dr(css.xAnsTHXJudg)
							Case css.xAnsTHYA
								CCCHPdata(RowNumber).AnsTHY.A = dr(css.xAnsTHYA)
							Case css.xAnsTHYn
								CCCHPdata(RowNumber).AnsTHY.n = dr(css.xAnsTHYn)
							Case css.xAnsTHYAw
								CCCHPdata(RowNumber).AnsTHY.Aw = dr(css.xAnsTHYAw)
							Case css.xAnsTHYb
								CCCHPdata(RowNumber).AnsTHY.b = dr(css.xAnsTHYb)
							Case css.xAnsTHYX
								CCCHPdata(RowNumber).AnsTHY.X = dr(css.xAnsTHYX)
							Case css.xAnsTHYPw
								CCCHPdata(RowNumber).AnsTHY.Pw = dr(css.xAnsTHYPw)
							Case css.xAnsTHYJudg
								CCCHPdata(RowNumber).AnsTHY.Judg = dr(css.xAnsTHYJudg)
							Case css.xAnsBHXA
								CCCHPdata(RowNumber).AnsBHX.A = dr(css.xAnsBHXA)
							Case css.xAnsBHXn
								CCCHPdata(RowNumber).AnsBHX.n = dr(css.xAnsBHXn)
							Case css.xAnsBHXAw
								CCCHPdata(RowNumber).AnsBHX.Aw = dr(css.xAnsBHXAw)
							Case css.xAnsBHXb
								CCCHPdata(RowNumber).AnsBHX.b = dr(css.xAnsBHXb)
							Case css.xAnsBHXX
								CCCHPdata(RowNumber).AnsBHX.X = dr(css.xAnsBHXX)
							Case css.xAnsBHXPw
								CCCHPdata(RowNumber).AnsBHX.Pw = dr(css.xAnsBHXPw)
							Case css.xAnsBHXJudg
								CCCHPdata(RowNumber).AnsBHX.Judg = dr(css.xAnsBHXJudg)
							Case css.xAnsBHYA
								CCCHPdata(RowNumber).AnsBHY.A = dr(css.xAnsBHYA)
							Case css.xAnsBHYn
								CCCHPdata(RowNumber).AnsBHY.n = dr(css.xAnsBHYn)
							Case css.xAnsBHYAw
								CCCHPdata(RowNumber).AnsBHY.Aw = dr(css.xAnsBHYAw)
							Case css.xAnsBHYb
								CCCHPdata(RowNumber).AnsBHY.b = dr(css.xAnsBHYb)
							Case css.xAnsBHYX
								CCCHPdata(RowNumber).AnsBHY.X = dr(css.xAnsBHYX)
							Case css.xAnsBHYPw
								CCCHPdata(RowNumber).AnsBHY.Pw = dr(css.xAnsBHYPw)
							Case css.xAnsBHYJudg
								CCCHPdata(RowNumber).AnsBHY.Judg = dr(css.xAnsBHYJudg)
							Case css.xAnsTJXA
								CCCHPdata(RowNumber).AnsTJX.A = dr(css.xAnsTJXA)
							Case css.xAnsTJXn
								CCCHPdata(RowNumber).AnsTJX.n = dr(css.xAnsTJXn)
							Case css.xAnsTJXAw
								CCCHPdata(RowNumber).AnsTJX.Aw = dr(css.xAnsTJXAw)
							Case css.xAnsTJXb
								CCCHPdata(RowNumber).AnsTJX.b = dr(css.xAnsTJXb)
							Case css.xAnsTJXX
								CCCHPdata(RowNumber).AnsTJX.X = dr(css.xAnsTJXX)
							Case css.xAnsTJXPw
								CCCHPdata(RowNumber).AnsTJX.Pw = dr(css.xAnsTJXPw)
							Case css.xAnsTJXJudg
								CCCHPdata(RowNumber).AnsTJX.Judg = dr(css.xAnsTJXJudg)
							Case css.xAnsTJYA
								CCCHPdata(RowNumber).AnsTJY.A = dr(css.xAnsTJYA)
							Case css.xAnsTJYn
								CCCHPdata(RowNumber).AnsTJY.n = dr(css.xAnsTJYn)
							Case css.xAnsTJYAw
								CCCHPdata(RowNumber).AnsTJY.Aw = dr(css.xAnsTJYAw)
							Case css.xAnsTJYb
								CCCHPdata(RowNumber).AnsTJY.b = dr(css.xAnsTJYb)
							Case css.xAnsTJYX
								CCCHPdata(RowNumber).AnsTJY.X = dr(css.xAnsTJYX)
							Case css.xAnsTJYPw
								CCCHPdata(RowNumber).AnsTJY.Pw = dr(css.xAnsTJYPw)
							Case css.xAnsTJYJudg
								CCCHPdata(RowNumber).AnsTJY.Judg = dr(css.xAnsTJYJudg)
							Case css.xAnsBJXA
								CCCHPdata(RowNumber).AnsBJX.A = dr(css.xAnsBJXA)
							Case css.xAnsBJXn
								CCCHPdata(RowNumber).AnsBJX.n = dr(css.xAnsBJXn)
							Case css.xAnsBJXAw
								CCCHPdata(RowNumber).AnsBJX.Aw = dr(css.xAnsBJXAw)
							Case css.xAnsBJXb
								CCCHPdata(RowNumber).AnsBJX.b = dr(css.xAnsBJXb)
							Case css.xAnsBJXX
								CCCHPdata(RowNumber).AnsBJX.X = dr(css.xAnsBJXX)
							Case css.xAnsBJXPw
								CCCHPdata(RowNumber).AnsBJX.Pw = dr(css.xAnsBJXPw)
							Case css.xAnsBJXJudg
								CCCHPdata(RowNumber).AnsBJX.Judg = dr(css.xAnsBJXJudg)
							Case css.xAnsBJYA
								CCCHPdata(RowNumber).AnsBJY.A = dr(css.xAnsBJYA)
							Case css.xAnsBJYn
								CCCHPdata(RowNumber).AnsBJY.n = dr(css.xAnsBJYn)
							Case css.xAnsBJYAw
								CCCHPdata(RowNumber).AnsBJY.Aw = dr(css.xAnsBJYAw)
							Case css.xAnsBJYb
								CCCHPdata(RowNumber).AnsBJY.b = dr(css.xAnsBJYb)
							Case css.xAnsBJYX
								CCCHPdata(RowNumber).AnsBJY.X = dr(css.xAnsBJYX)
							Case css.xAnsBJYPw
								CCCHPdata(RowNumber).AnsBJY.Pw = dr(css.xAnsBJYPw)
							Case css.xAnsBJYJudg
								CCCHPdata(RowNumber).AnsBJY.Judg = dr(css.xAnsBJYJudg)
							Case css.xAnsFlag
								' The xAnsFlag column is stored in ActiveFlag.
								CCCHPdata(RowNumber).ActiveFlag = dr(css.xAnsFlag)
						End Select
					End If
				Next
				' Advances once per row read, so after 3 rows RowNumber is 4.
				RowNumber += 1
			Loop
			' A value below 2 means no row was written, which is reported as 10000 even though the
			' earlier count was positive.
			If RowNumber < 2 Then myErrorCode = 10000
			' The Finally block also closes the reader on the exception paths.
			dr.Close()
		Catch ex As System.Data.SQLite.SQLiteException
			' The SQLite error code is returned as is, and _lastErrorMessage is left unchanged on
			' this path.
			myErrorCode = ex.ErrorCode
		Catch ex As System.Exception
			' Any other exception, including a failed conversion, keeps its message and maps to
			' 10000.
			_lastErrorMessage = ex.Message
			myErrorCode = 10000
		Finally
			' The reader can still be Nothing here if ExecuteReader itself threw.
			If dr IsNot Nothing Then dr.Close()
		End Try

		' This method only ever clears _succeeded and never sets it back to True. Elements filled
		' before a failure stay in the ByRef array.
		If myErrorCode <> 0 Then _succeeded = False
		' The connection is closed whether or not an error occurred.
		If AutoAccess Then Close()
		Return myErrorCode

	End Function

End Class
