' Writes an array of station records to the SQLite database, one parameterized statement execution
' per element, and returns 0 on success or a nonzero code on failure. WriteVOIDSTA opens the
' connection when AutoAccess is set, calls CreateMainSchema, and builds the statement text by
' joining SqlQueryText fragments. For each element it binds every record field as a named
' parameter on the shared _command. The result of each execution becomes a status code, and the
' first failure ends the loop. Only when every row succeeds does it call UpdateJobInfo and
' WritePolygonAndDetailArrays, and it does so after any automatic Close.
Imports System.Data.SQLite

Partial Public Class DB

#Region " ē» ĢŚœž "

	''' <summary>
	''' Returns 0 when all elements from index 1 up to UBound(wdata) are written. Otherwise it
	''' returns the SQLite error code, 10000, or a negative count passed on from ExecuteNonQuery. On
	''' failure it also sets _succeeded to False. It never sets _succeeded to True, so a False left
	''' by an earlier call stays in place.
	''' </summary>
	Public Function WriteVOIDSTA(wdata() As FileFormat.VOIDSTAxStructure) As Integer

		Dim SqlStr As String
		Dim i As Integer
		Dim myret As Integer = 0

		' When AutoAccess is True, this method opens the connection here and closes it itself
		' further down. When AutoAccess is False, it calls neither Open nor Close.
		If AutoAccess = True Then
			Call Open()
		End If

		' CreateMainSchema runs on every call and before any row is bound. It comes after the
		' optional Open, so with AutoAccess set it runs while that connection is open.
		Call CreateMainSchema()
		' The statement text is built once, outside the loop, by joining these fragments in this
		' exact order. The parameter names bound below also come from SqlQueryText, so any
		' placeholder renamed in a fragment must be renamed in the matching Add call too.
		SqlStr = SqlQueryText.ξр
		SqlStr = SqlStr & SqlQueryText.Ές
		SqlStr = SqlStr & SqlQueryText.Έτ
		SqlStr = SqlStr & SqlQueryText.ξс
		SqlStr = SqlStr & SqlQueryText.ΥД
		SqlStr = SqlStr & SqlQueryText.ξт
		SqlStr = SqlStr & SqlQueryText.ξу
		SqlStr = SqlStr & SqlQueryText.ξф
		SqlStr = SqlStr & SqlQueryText.ξч
		SqlStr = SqlStr & SqlQueryText.ξц
		SqlStr = SqlStr & SqlQueryText.ker
		SqlStr = SqlStr & SqlQueryText.ξш
		SqlStr = SqlStr & SqlQueryText.ξщ
		SqlStr = SqlStr & SqlQueryText.ξъ
		SqlStr = SqlStr & SqlQueryText.ξы
		SqlStr = SqlStr & SqlQueryText.ξь
		SqlStr = SqlStr & SqlQueryText.ξэ
		SqlStr = SqlStr & SqlQueryText.ξю
		SqlStr = SqlStr & SqlQueryText.ξя
		SqlStr = SqlStr & SqlQueryText.ξё
		SqlStr = SqlStr & SqlQueryText.ξђ
		SqlStr = SqlStr & SqlQueryText.ξѓ
		SqlStr = SqlStr & SqlQueryText.ξє
		SqlStr = SqlStr & SqlQueryText.ξѕ
		SqlStr = SqlStr & SqlQueryText.ξі
		SqlStr = SqlStr & SqlQueryText.ξї
		SqlStr = SqlStr & SqlQueryText.ξј
		SqlStr = SqlStr & SqlQueryText.ξљ
		SqlStr = SqlStr & SqlQueryText.ξњ
		SqlStr = SqlStr & SqlQueryText.ξћ
		SqlStr = SqlStr & SqlQueryText.ξќ
		SqlStr = SqlStr & SqlQueryText.ξў
		SqlStr = SqlStr & SqlQueryText.ξџ
		SqlStr = SqlStr & SqlQueryText.ξҐ
		SqlStr = SqlStr & SqlQueryText.ξґ
		SqlStr = SqlStr & SqlQueryText.ξҒ
		SqlStr = SqlStr & SqlQueryText.ξғ
		SqlStr = SqlStr & SqlQueryText.ξҖ
		SqlStr = SqlStr & SqlQueryText.ξҗ
		SqlStr = SqlStr & SqlQueryText.ξҚ
		SqlStr = SqlStr & SqlQueryText.ξқ
		SqlStr = SqlStr & SqlQueryText.ξҜ
		SqlStr = SqlStr & SqlQueryText.ξҝ
		SqlStr = SqlStr & SqlQueryText.ξҢ
		SqlStr = SqlStr & SqlQueryText.ξң
		SqlStr = SqlStr & SqlQueryText.ξҮ
		SqlStr = SqlStr & SqlQueryText.ξү
		SqlStr = SqlStr & SqlQueryText.ξҰ
		SqlStr = SqlStr & SqlQueryText.ξұ
		SqlStr = SqlStr & SqlQueryText.ξҲ
		SqlStr = SqlStr & SqlQueryText.ξҳ
		SqlStr = SqlStr & SqlQueryText.ξҸ
		SqlStr = SqlStr & SqlQueryText.ξҹ
		SqlStr = SqlStr & SqlQueryText.ξҺ
		SqlStr = SqlStr & SqlQueryText.ξһ
		SqlStr = SqlStr & SqlQueryText.ξӘ
		SqlStr = SqlStr & SqlQueryText.ξә
		SqlStr = SqlStr & SqlQueryText.ξӨ
		SqlStr = SqlStr & SqlQueryText.ξө
		SqlStr = SqlStr & SqlQueryText.jkn
		SqlStr = SqlStr & SqlQueryText.jko
		SqlStr = SqlStr & SqlQueryText.jkp
		SqlStr = SqlStr & SqlQueryText.jkq
		SqlStr = SqlStr & SqlQueryText.jkr
		SqlStr = SqlStr & SqlQueryText.jks
		SqlStr = SqlStr & SqlQueryText.jkt
		SqlStr = SqlStr & SqlQueryText.jku
		SqlStr = SqlStr & SqlQueryText.jkv
		SqlStr = SqlStr & SqlQueryText.οª
		SqlStr = SqlStr & SqlQueryText.jkw
		SqlStr = SqlStr & SqlQueryText.jkx
		SqlStr = SqlStr & SqlQueryText.jky
		SqlStr = SqlStr & SqlQueryText.jkz
		SqlStr = SqlStr & SqlQueryText.jla
		SqlStr = SqlStr & SqlQueryText.ΣВ
		SqlStr = SqlStr & SqlQueryText.cti
		SqlStr = SqlStr & SqlQueryText.ΈЄ
		SqlStr = SqlStr & SqlQueryText.ΈІ
		SqlStr = SqlStr & SqlQueryText.jlb
		SqlStr = SqlStr & SqlQueryText.Υс
		SqlStr = SqlStr & SqlQueryText.jlc
		SqlStr = SqlStr & SqlQueryText.οµ
		SqlStr = SqlStr & SqlQueryText.jld
		SqlStr = SqlStr & SqlQueryText.jle
		SqlStr = SqlStr & SqlQueryText.jlf
		SqlStr = SqlStr & SqlQueryText.jlg
		SqlStr = SqlStr & SqlQueryText.οº
		SqlStr = SqlStr & SqlQueryText.jlh
		SqlStr = SqlStr & SqlQueryText.jli
		SqlStr = SqlStr & SqlQueryText.jlj
		SqlStr = SqlStr & SqlQueryText.jlk
		SqlStr = SqlStr & SqlQueryText.jll
		SqlStr = SqlStr & SqlQueryText.οΈ
		SqlStr = SqlStr & SqlQueryText.οΉ
		SqlStr = SqlStr & SqlQueryText.οΊ
		SqlStr = SqlStr & SqlQueryText.οΌ
		SqlStr = SqlStr & SqlQueryText.οΎ
		SqlStr = SqlStr & SqlQueryText.οΏ
		SqlStr = SqlStr & SqlQueryText.οΐ
		SqlStr = SqlStr & SqlQueryText.οΑ
		SqlStr = SqlStr & SqlQueryText.οΒ
		SqlStr = SqlStr & SqlQueryText.οΓ
		SqlStr = SqlStr & SqlQueryText.οΔ
		SqlStr = SqlStr & SqlQueryText.οΕ
		SqlStr = SqlStr & SqlQueryText.οΖ
		SqlStr = SqlStr & SqlQueryText.οΗ
		SqlStr = SqlStr & SqlQueryText.οΘ
		SqlStr = SqlStr & SqlQueryText.οΙ
		SqlStr = SqlStr & SqlQueryText.οΚ
		SqlStr = SqlStr & SqlQueryText.οΛ
		SqlStr = SqlStr & SqlQueryText.οΜ
		SqlStr = SqlStr & SqlQueryText.οΞ
		SqlStr = SqlStr & SqlQueryText.οΟ
		SqlStr = SqlStr & SqlQueryText.οΠ
		SqlStr = SqlStr & SqlQueryText.οΡ
		SqlStr = SqlStr & SqlQueryText.οΣ
		SqlStr = SqlStr & SqlQueryText.οΤ
		SqlStr = SqlStr & SqlQueryText.οΥ
		SqlStr = SqlStr & SqlQueryText.οΦ
		SqlStr = SqlStr & SqlQueryText.οΧ
		SqlStr = SqlStr & SqlQueryText.οΨ
		SqlStr = SqlStr & SqlQueryText.οΩ
		SqlStr = SqlStr & SqlQueryText.οΪ
		SqlStr = SqlStr & SqlQueryText.οΫ
		SqlStr = SqlStr & SqlQueryText.οά
		SqlStr = SqlStr & SqlQueryText.οέ
		SqlStr = SqlStr & SqlQueryText.οή
		SqlStr = SqlStr & SqlQueryText.οί
		SqlStr = SqlStr & SqlQueryText.οΰ
		SqlStr = SqlStr & SqlQueryText.οα
		SqlStr = SqlStr & SqlQueryText.οβ
		SqlStr = SqlStr & SqlQueryText.ογ
		SqlStr = SqlStr & SqlQueryText.οδ
		SqlStr = SqlStr & SqlQueryText.οε
		SqlStr = SqlStr & SqlQueryText.οζ
		SqlStr = SqlStr & SqlQueryText.οη
		SqlStr = SqlStr & SqlQueryText.οθ
		SqlStr = SqlStr & SqlQueryText.οι
		SqlStr = SqlStr & SqlQueryText.οκ
		SqlStr = SqlStr & SqlQueryText.ολ
		SqlStr = SqlStr & SqlQueryText.ομ
		SqlStr = SqlStr & SqlQueryText.ον
		SqlStr = SqlStr & SqlQueryText.οξ
		SqlStr = SqlStr & SqlQueryText.οο
		SqlStr = SqlStr & SqlQueryText.οπ
		SqlStr = SqlStr & SqlQueryText.ορ
		SqlStr = SqlStr & SqlQueryText.ος
		SqlStr = SqlStr & SqlQueryText.οσ
		SqlStr = SqlStr & SqlQueryText.οτ
		SqlStr = SqlStr & SqlQueryText.ΣЖ

		' Everything that can throw during writing is inside this Try. If wdata is Nothing, UBound
		' throws, and that exception is caught by the general handler below.
		Try

			' The arrays are treated as 1-based, so element 0 is never written. For example, an
			' array with UBound 3 writes elements 1, 2 and 3. An array with UBound 0 runs no
			' iterations, leaves myret at 0, and still triggers the follow-up calls at the end.
			For i = 1 To UBound(wdata)
				' The same _command object is reused for every element, so the previous element's
				' parameters must be removed first. Without this, each Add would append a second
				' parameter with the same name.
				Call _command.Parameters.Clear()
				' The first bound value is the loop position i, not a field of the record. Element
				' 3 is therefore written with the value 3 here.
				_command.Parameters.Add(SqlQueryText.ctq, DbType.Int16).Value = i
				' The record's own top-level fields are bound next, as strings or doubles matching
				' their DbType.
				_command.Parameters.Add(SqlQueryText.ΈЖ, DbType.String).Value = wdata(i).Fugo
				_command.Parameters.Add(SqlQueryText.ου, DbType.Double).Value = wdata(i).HATU
				_command.Parameters.Add(SqlQueryText.ΥҲ, DbType.String).Value = wdata(i).HTyp
				_command.Parameters.Add(SqlQueryText.οφ, DbType.String).Value = wdata(i).VPAT
				_command.Parameters.Add(SqlQueryText.οχ, DbType.Double).Value = wdata(i).VBBB
				_command.Parameters.Add(SqlQueryText.οψ, DbType.Double).Value = wdata(i).VDDD
				_command.Parameters.Add(SqlQueryText.οω, DbType.Double).Value = wdata(i).VPIT
				' Each S*S and L*S sub-record contributes two Int16/String pairs: NUM1 with KEI1,
				' then NUM2 with KEI2. Each S*H and L*H sub-record contributes KEI1, KEI2 and a
				' Double PIT. All eight prefixes follow the same pattern.
				_command.Parameters.Add(SqlQueryText.οϊ, DbType.Int16).Value = wdata(i).SEUS.NUM1
				_command.Parameters.Add(SqlQueryText.οϋ, DbType.String).Value = wdata(i).SEUS.KEI1
				_command.Parameters.Add(SqlQueryText.οό, DbType.Int16).Value = wdata(i).SEUS.NUM2
				_command.Parameters.Add(SqlQueryText.ού, DbType.String).Value = wdata(i).SEUS.KEI2
				_command.Parameters.Add(SqlQueryText.οώ, DbType.Int16).Value = wdata(i).SEDS.NUM1
				_command.Parameters.Add(SqlQueryText.οЁ, DbType.String).Value = wdata(i).SEDS.KEI1
				_command.Parameters.Add(SqlQueryText.οЂ, DbType.Int16).Value = wdata(i).SEDS.NUM2
				_command.Parameters.Add(SqlQueryText.οЃ, DbType.String).Value = wdata(i).SEDS.KEI2
				_command.Parameters.Add(SqlQueryText.οЄ, DbType.String).Value = wdata(i).SEUH.KEI1
				_command.Parameters.Add(SqlQueryText.οЅ, DbType.String).Value = wdata(i).SEUH.KEI2
				_command.Parameters.Add(SqlQueryText.οІ, DbType.Double).Value = wdata(i).SEUH.PIT
				_command.Parameters.Add(SqlQueryText.οЇ, DbType.String).Value = wdata(i).SEDH.KEI1
				_command.Parameters.Add(SqlQueryText.οЈ, DbType.String).Value = wdata(i).SEDH.KEI2
				_command.Parameters.Add(SqlQueryText.οЉ, DbType.Double).Value = wdata(i).SEDH.PIT
				_command.Parameters.Add(SqlQueryText.οЊ, DbType.Int16).Value = wdata(i).SCUS.NUM1
				_command.Parameters.Add(SqlQueryText.οЋ, DbType.String).Value = wdata(i).SCUS.KEI1
				_command.Parameters.Add(SqlQueryText.οЌ, DbType.Int16).Value = wdata(i).SCUS.NUM2
				_command.Parameters.Add(SqlQueryText.οЎ, DbType.String).Value = wdata(i).SCUS.KEI2
				_command.Parameters.Add(SqlQueryText.οЏ, DbType.Int16).Value = wdata(i).SCDS.NUM1
				_command.Parameters.Add(SqlQueryText.οА, DbType.String).Value = wdata(i).SCDS.KEI1
				_command.Parameters.Add(SqlQueryText.οБ, DbType.Int16).Value = wdata(i).SCDS.NUM2
				_command.Parameters.Add(SqlQueryText.οВ, DbType.String).Value = wdata(i).SCDS.KEI2
				_command.Parameters.Add(SqlQueryText.οГ, DbType.String).Value = wdata(i).SCUH.KEI1
				_command.Parameters.Add(SqlQueryText.οД, DbType.String).Value = wdata(i).SCUH.KEI2
				_command.Parameters.Add(SqlQueryText.οЕ, DbType.Double).Value = wdata(i).SCUH.PIT
				_command.Parameters.Add(SqlQueryText.οЖ, DbType.String).Value = wdata(i).SCDH.KEI1
				_command.Parameters.Add(SqlQueryText.οЗ, DbType.String).Value = wdata(i).SCDH.KEI2
				_command.Parameters.Add(SqlQueryText.οИ, DbType.Double).Value = wdata(i).SCDH.PIT
				_command.Parameters.Add(SqlQueryText.οЙ, DbType.Int16).Value = wdata(i).LEUS.NUM1
				_command.Parameters.Add(SqlQueryText.οК, DbType.String).Value = wdata(i).LEUS.KEI1
				_command.Parameters.Add(SqlQueryText.οЛ, DbType.Int16).Value = wdata(i).LEUS.NUM2
				_command.Parameters.Add(SqlQueryText.οМ, DbType.String).Value = wdata(i).LEUS.KEI2
				_command.Parameters.Add(SqlQueryText.οН, DbType.Int16).Value = wdata(i).LEDS.NUM1
				_command.Parameters.Add(SqlQueryText.οО, DbType.String).Value = wdata(i).LEDS.KEI1
				_command.Parameters.Add(SqlQueryText.οП, DbType.Int16).Value = wdata(i).LEDS.NUM2
				_command.Parameters.Add(SqlQueryText.οР, DbType.String).Value = wdata(i).LEDS.KEI2
				_command.Parameters.Add(SqlQueryText.οС, DbType.String).Value = wdata(i).LEUH.KEI1
				_command.Parameters.Add(SqlQueryText.οТ, DbType.String).Value = wdata(i).LEUH.KEI2
				_command.Parameters.Add(SqlQueryText.οУ, DbType.Double).Value = wdata(i).LEUH.PIT
				_command.Parameters.Add(SqlQueryText.οФ, DbType.String).Value = wdata(i).LEDH.KEI1
				_command.Parameters.Add(SqlQueryText.οЧ, DbType.String).Value = wdata(i).LEDH.KEI2
				_command.Parameters.Add(SqlQueryText.οЦ, DbType.Double).Value = wdata(i).LEDH.PIT
				_command.Parameters.Add(SqlQueryText.kes, DbType.Int16).Value = wdata(i).LCUS.NUM1
				_command.Parameters.Add(SqlQueryText.οШ, DbType.String).Value = wdata(i).LCUS.KEI1
				_command.Parameters.Add(SqlQueryText.οЩ, DbType.Int16).Value = wdata(i).LCUS.NUM2
				_command.Parameters.Add(SqlQueryText.οЪ, DbType.String).Value = wdata(i).LCUS.KEI2
				_command.Parameters.Add(SqlQueryText.οЫ, DbType.Int16).Value = wdata(i).LCDS.NUM1
				_command.Parameters.Add(SqlQueryText.οЬ, DbType.String).Value = wdata(i).LCDS.KEI1
				_command.Parameters.Add(SqlQueryText.οЭ, DbType.Int16).Value = wdata(i).LCDS.NUM2
				_command.Parameters.Add(SqlQueryText.οЮ, DbType.String).Value = wdata(i).LCDS.KEI2
				_command.Parameters.Add(SqlQueryText.οЯ, DbType.String).Value = wdata(i).LCUH.KEI1
				_command.Parameters.Add(SqlQueryText.οа, DbType.String).Value = wdata(i).LCUH.KEI2
				_command.Parameters.Add(SqlQueryText.οб, DbType.Double).Value = wdata(i).LCUH.PIT
				_command.Parameters.Add(SqlQueryText.οв, DbType.String).Value = wdata(i).LCDH.KEI1
				_command.Parameters.Add(SqlQueryText.οг, DbType.String).Value = wdata(i).LCDH.KEI2
				_command.Parameters.Add(SqlQueryText.οд, DbType.Double).Value = wdata(i).LCDH.PIT
				' SATU is read at indexes 1 through 9, so every record's SATU array must reach at
				' least index 9. A shorter array throws IndexOutOfRangeException, which the
				' general handler turns into 10000.
				_command.Parameters.Add(SqlQueryText.οе, DbType.Double).Value = wdata(i).SATU(1)
				_command.Parameters.Add(SqlQueryText.οж, DbType.Double).Value = wdata(i).SATU(2)
				_command.Parameters.Add(SqlQueryText.οз, DbType.Double).Value = wdata(i).SATU(3)
				_command.Parameters.Add(SqlQueryText.οи, DbType.Double).Value = wdata(i).SATU(4)
				_command.Parameters.Add(SqlQueryText.οй, DbType.Double).Value = wdata(i).SATU(5)
				_command.Parameters.Add(SqlQueryText.οк, DbType.Double).Value = wdata(i).SATU(6)
				_command.Parameters.Add(SqlQueryText.οл, DbType.Double).Value = wdata(i).SATU(7)
				_command.Parameters.Add(SqlQueryText.οм, DbType.Double).Value = wdata(i).SATU(8)
				_command.Parameters.Add(SqlQueryText.οн, DbType.Double).Value = wdata(i).SATU(9)
				' ActiveFlag is the last parameter bound and is stored as Int16.
				_command.Parameters.Add(SqlQueryText.ΣЛ, DbType.Int16).Value = wdata(i).ActiveFlag

				' The same text is assigned on every pass. Only the parameter values differ
				' between rows.
				_command.CommandText = SqlStr
				myret = _command.ExecuteNonQuery()
				' The affected-row count is turned into a status code. A count of 1 or more
				' becomes 0 (success). A count of 0 becomes 10000. A negative count is kept as it
				' is and is also treated as nonzero.
				If myret > 0 Then
					myret = 0
				ElseIf myret = 0 Then
					myret = 10000
				End If
				' The first nonzero status stops the loop. For example, if element 2 of 3 affects
				' no rows, myret becomes 10000 and element 3 is never bound or executed.
				If myret <> 0 Then Exit For
			Next

		Catch Exp As SQLiteException
			' For SQLite failures, the library's error code is returned directly and
			' _lastErrorMessage is not changed.
			myret = Exp.ErrorCode
		Catch Exp As Exception
			' Any other exception records its message for callers and uses the same 10000 code as
			' a zero-row result.
			_lastErrorMessage = Exp.Message
			myret = 10000
		End Try

		' Every nonzero status, whatever its source, sets _succeeded to False.
		If myret <> 0 Then
			_succeeded = False
		End If

		' Close is reached on both the success and failure paths, because both catch blocks absorb
		' their exceptions instead of rethrowing them.
		If AutoAccess = True Then
			Call Close()
		End If

		' The follow-up writes run only when every element succeeded. They run after the automatic
		' Close, so they do not use a connection opened by this method.
		If myret = 0 Then
			Call UpdateJobInfo()

			' The argument passed to WritePolygonAndDetailArrays is the inverse of
			' DevelopmentFlag.StaChangePolyCalc1. When the flag is False it gets True, and when
			' the flag is True it gets False.
			If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = False Then
				Call WritePolygonAndDetailArrays(True)
			Else
				Call WritePolygonAndDetailArrays(False)
			End If


		End If

		' The return code reflects only the row writes. Results from UpdateJobInfo and
		' WritePolygonAndDetailArrays do not change it.
		Return myret
	End Function

#End Region

End Class
