' Inserts one row of Int16 settings flags from a KonkyoListSetxStructure into an SQLite table
' whose name is a base constant with DBArrayName appended. The method opens the connection when
' AutoAccess is set and runs CreateKonkyoListTable first. It builds an INSERT over 39 columns with
' named placeholders, then binds each placeholder to the matching structure field on the shared
' _command. The row count becomes a status code: 0 on success, 10000 when no row was written or a
' non-SQLite exception occurred, or the SQLite error code. UpdateJobInfo runs only for status 0.
Option Strict Off
Option Explicit On

Partial Public Class DB

	''' <summary> 材料集計設定の書き込み </summary>
	Public Function WriteKonkyoListSet(ByVal KonkyoListSet As FileFormat.KonkyoListSetxStructure) As Integer

		Dim strSQL As String
		' Holds the row count from ExecuteNonQuery at first, then is reused as the status code the
		' method returns.
		Dim RowsAffected As Integer = 0
		' The table name is the base constant plus this suffix, so different DBArrayName values
		' write into different tables.
		Dim Target_Number As String = DBArrayName

		' When AutoAccess is false the caller must already have the connection open; when true,
		' this method opens it here and closes it on every return path below.
		If AutoAccess Then Open()
		' This table step runs before the Nothing check, so it happens even when no row is
		' inserted.
		CreateKonkyoListTable()

		'変数割付エラーの場合は抜ける
		If KonkyoListSet Is Nothing Then
			' The early exit must close the connection itself because it skips the Close further
			' down.
			If AutoAccess Then Close()
			' Returns 0, the same code as a successful insert, but without touching _succeeded and
			' without calling UpdateJobInfo.
			Return RowsAffected
		End If

		'-- SQL文の作成 --'
		strSQL = SQL_INSERT & " INTO " & DB_STB_SM_KNKH_SET & Target_Number & " ( " & vbCrLf
		strSQL &= DBfld_FirstFlag & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc4 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc5 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc6 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc7 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc8 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc9 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc10 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc11 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc12 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc13 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc14 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffConc15 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar4 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar5 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar6 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar7 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar8 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar9 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar10 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar11 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar12 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar13 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar14 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar15 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar16 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar17 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar18 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar19 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffRebar20 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel10 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel11 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel12 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel13 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel14 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel15 & ", " & vbCrLf
		strSQL &= DBfld_SheetOnOffSteel16 & ", " & vbCrLf
		' ZeroViewFlag and Rebar21 sit after the Steel block, so their VALUES placeholders must
		' sit after the Steel placeholders too.
		strSQL &= DBfld_ZeroViewFlag & ", " & vbCrLf
		' The last column has no trailing comma before the list closes.
		strSQL &= DBfld_SheetOnOffRebar21 & vbCrLf
		strSQL &= " ) VALUES ( " & vbCrLf
		' The placeholder names are the same DBpara constants used when adding parameters, so
		' values are matched by name rather than by the order of the Add calls.
		strSQL &= DBpara_FirstFlag & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc4 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc5 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc6 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc7 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc8 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc9 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc10 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc11 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc12 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc13 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc14 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffConc15 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar4 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar5 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar6 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar7 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar8 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar9 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar10 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar11 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar12 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar13 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar14 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar15 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar16 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar17 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar18 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar19 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffRebar20 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel10 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel11 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel12 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel13 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel14 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel15 & ", " & vbCrLf
		strSQL &= DBpara_SheetOnOffSteel16 & ", " & vbCrLf
		strSQL &= DBpara_ZeroViewFlag & ", " & vbCrLf
		' The final placeholder also closes the VALUES parenthesis.
		strSQL &= DBpara_SheetOnOffRebar21 & " ) " & vbCrLf

		'-- SQL文の発行 --'
		Try
			'パラメータ設定とSQL文のパラメータ割付
			_command.Parameters.Clear()

			' The shared _command was cleared just above so parameters from an earlier statement
			' don't stay attached. Every field is bound as DbType.Int16, and the binding sits
			' inside the Try so a value that fails conversion lands in a Catch.
			_command.Parameters.Add(DBpara_FirstFlag, DbType.Int16).Value = KonkyoListSet.FirstFlag
			_command.Parameters.Add(DBpara_SheetOnOffConc4, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc4
			_command.Parameters.Add(DBpara_SheetOnOffConc5, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc5
			_command.Parameters.Add(DBpara_SheetOnOffConc6, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc6
			_command.Parameters.Add(DBpara_SheetOnOffConc7, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc7
			_command.Parameters.Add(DBpara_SheetOnOffConc8, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc8
			_command.Parameters.Add(DBpara_SheetOnOffConc9, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc9
			_command.Parameters.Add(DBpara_SheetOnOffConc10, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc10
			_command.Parameters.Add(DBpara_SheetOnOffConc11, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc11
			_command.Parameters.Add(DBpara_SheetOnOffConc12, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc12
			_command.Parameters.Add(DBpara_SheetOnOffConc13, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc13
			_command.Parameters.Add(DBpara_SheetOnOffConc14, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc14
			_command.Parameters.Add(DBpara_SheetOnOffConc15, DbType.Int16).Value = KonkyoListSet.SheetOnOffConc15
			_command.Parameters.Add(DBpara_SheetOnOffRebar4, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar4
			_command.Parameters.Add(DBpara_SheetOnOffRebar5, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar5
			_command.Parameters.Add(DBpara_SheetOnOffRebar6, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar6
			_command.Parameters.Add(DBpara_SheetOnOffRebar7, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar7
			_command.Parameters.Add(DBpara_SheetOnOffRebar8, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar8
			_command.Parameters.Add(DBpara_SheetOnOffRebar9, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar9
			_command.Parameters.Add(DBpara_SheetOnOffRebar10, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar10
			_command.Parameters.Add(DBpara_SheetOnOffRebar11, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar11
			_command.Parameters.Add(DBpara_SheetOnOffRebar12, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar12
			_command.Parameters.Add(DBpara_SheetOnOffRebar13, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar13
			_command.Parameters.Add(DBpara_SheetOnOffRebar14, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar14
			_command.Parameters.Add(DBpara_SheetOnOffRebar15, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar15
			_command.Parameters.Add(DBpara_SheetOnOffRebar16, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar16
			_command.Parameters.Add(DBpara_SheetOnOffRebar17, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar17
			_command.Parameters.Add(DBpara_SheetOnOffRebar18, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar18
			_command.Parameters.Add(DBpara_SheetOnOffRebar19, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar19
			_command.Parameters.Add(DBpara_SheetOnOffRebar20, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar20
			_command.Parameters.Add(DBpara_SheetOnOffSteel10, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel10
			_command.Parameters.Add(DBpara_SheetOnOffSteel11, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel11
			_command.Parameters.Add(DBpara_SheetOnOffSteel12, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel12
			_command.Parameters.Add(DBpara_SheetOnOffSteel13, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel13
			_command.Parameters.Add(DBpara_SheetOnOffSteel14, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel14
			_command.Parameters.Add(DBpara_SheetOnOffSteel15, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel15
			_command.Parameters.Add(DBpara_SheetOnOffSteel16, DbType.Int16).Value = KonkyoListSet.SheetOnOffSteel16
			_command.Parameters.Add(DBpara_ZeroViewFlag, DbType.Int16).Value = KonkyoListSet.ZeroViewFlag
			_command.Parameters.Add(DBpara_SheetOnOffRebar21, DbType.Int16).Value = KonkyoListSet.SheetOnOffRebar21

			' The text is set after binding. The order doesn't matter here, since placeholders are
			' resolved only at execution.
			_command.CommandText = strSQL
			' For a single-row INSERT the expected count is 1.
			RowsAffected = _command.ExecuteNonQuery()

			' Any positive count is turned into the success code, for example 1 inserted row gives
			' 0.
			If RowsAffected > 0 Then
				RowsAffected = 0 'Insert成功
			Else
				_succeeded = False
				' 10000 is also the code for a non-SQLite exception, so a caller seeing 10000
				' can't tell those two cases apart from the return value alone.
				RowsAffected = 10000 '該当レコードなし
			End If

		Catch e As System.Data.SQLite.SQLiteException
			' The SQLite error code is returned as is. This branch doesn't set _lastErrorMessage,
			' unlike the generic branch.
			RowsAffected = e.ErrorCode
			_succeeded = False
		Catch ex As Exception
			' The message is kept on the instance so callers can read it after a failure code.
			_lastErrorMessage = ex.Message
			RowsAffected = 10000
			_succeeded = False
		End Try

		' Reached after either Catch as well, because every exception type is handled above.
		If AutoAccess Then Close()

		' The job information is updated only after a successful insert, and only after the
		' connection has been closed when AutoAccess is set.
		If RowsAffected = 0 Then UpdateJobInfo()

		' Callers get 0, 10000 or an SQLite error code. They should compare against 0 and not
		' treat the value as a row count.
		Return RowsAffected

	End Function

End Class
