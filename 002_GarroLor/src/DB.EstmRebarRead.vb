' Reads the EstmRebar table into an array of FileFormat.EstmRebarxStructure records, and builds
' and runs the statement that defines that table. ReadEstmRebar opens the connection when
' AutoAccess is set, sizes the array from GetRecordNumber, runs the query text on the shared
' _command, and copies each non-null column into the current record by matching its name.
' ExecuteBatchCommand builds the column list from the FLD names and the type strings, then runs it
' on the same _command.
Option Strict On
Imports System.Data.SQLite
Imports SCEtabs

Partial Public Class DB
#Region "EstmRebar"
	''' <summary>
	''' Returns 0 on success, 0 also when the table count is below 1, an SQLite error code, or 10000
	''' when no row is read or a non-SQLite error occurs. whereinfo is used as the whole SQL text,
	''' not just a WHERE clause.
	''' </summary>
	Public Function ReadEstmRebar(ByRef rdatas() As FileFormat.EstmRebarxStructure, Optional ByVal whereinfo As String = "SELECT * FROM EstmRebar") As Integer
		Dim s As Integer = 0
		Dim tablename As String = TBL.EstmRebar
		Dim i, icnt As Integer
		' Leaves the caller an array with a single element when the count check returns early.
		ReDim rdatas(0)
		Dim dr As SQLiteDataReader = Nothing
		Dim wstr As String

		If AutoAccess Then Open()
		'要素数読込
		icnt = GetRecordNumber(tablename, "")
		If icnt < 1 Then
			If AutoAccess Then Close()
			Return 0
		End If
		'要素数分の領域を確保
		ReDim rdatas(icnt)
		For i = 1 To icnt
			rdatas(i) = New FileFormat.EstmRebarxStructure
		Next
		wstr = whereinfo
		Try
			_command.CommandText = wstr
			dr = _command.ExecuteReader
			' icnt now becomes the index of the row being filled, starting at 1.
			icnt = 1
			Do While True
				dr.Read()
				If dr.HasRows = False Then Exit Do
				For i = 0 To dr.FieldCount - 1
					' A NULL column is skipped, so that member keeps the value New gave it.
					If dr.IsDBNull(i) Then Continue For
					Dim columnname As String = dr.GetName(i)
					' Columns are matched by name, so their order in the query does not matter,
					' and a column with no Case is ignored.
					Select Case columnname
						Case FLD.ID : rdatas(icnt).ID = CInt(dr.Item(FLD.ID))
						Case FLD.BuzaiType : rdatas(icnt).BuzaiType = CInt(dr.Item(FLD.BuzaiType))
						Case FLD.FugoR : rdatas(icnt).FugoR = CStr(dr.Item(FLD.FugoR))
						Case FLD.Kai : rdatas(icnt).Kai = CInt(dr.Item(FLD.Kai))
						Case FLD.X1 : rdatas(icnt).X1 = CInt(dr.Item(FLD.X1))
						Case FLD.Y1 : rdatas(icnt).Y1 = CInt(dr.Item(FLD.Y1))
						Case FLD.X2 : rdatas(icnt).X2 = CInt(dr.Item(FLD.X2))
						Case FLD.Y2 : rdatas(icnt).Y2 = CInt(dr.Item(FLD.Y2))
						Case FLD.OffsetX1 : rdatas(icnt).Offset.X1 = CDbl(dr.Item(FLD.OffsetX1))
						Case FLD.OffsetY1 : rdatas(icnt).Offset.Y1 = CDbl(dr.Item(FLD.OffsetY1))
						Case FLD.OffsetX2 : rdatas(icnt).Offset.X2 = CDbl(dr.Item(FLD.OffsetX2))
						Case FLD.OffsetY2 : rdatas(icnt).Offset.Y2 = CDbl(dr.Item(FLD.OffsetY2))
						' The KEI column is stored in the Category member.
						Case FLD.KEI : rdatas(icnt).Category = CStr(dr.Item(FLD.KEI))
						Case FLD.LL : rdatas(icnt).LL = CDbl(dr.Item(FLD.LL))
						Case FLD.NN : rdatas(icnt).NN = CDbl(dr.Item(FLD.NN))
						Case FLD.WeightUnit : rdatas(icnt).WeightUnit = CDbl(dr.Item(FLD.WeightUnit))
						Case FLD.WeightHon : rdatas(icnt).WeightHon = CDbl(dr.Item(FLD.WeightHon))
						Case FLD.Weight : rdatas(icnt).Weight = CDbl(dr.Item(FLD.Weight))
						Case FLD.Pat : rdatas(icnt).Pat = CStr(dr.Item(FLD.Pat))
						Case FLD.BarMate : rdatas(icnt).BarMate = CStr(dr.Item(FLD.BarMate))
						Case FLD.Setuzoku_KEI : rdatas(icnt).Setuzoku_KEI = CStr(dr.Item(FLD.Setuzoku_KEI))
						Case FLD.Setuzoku_BarMate : rdatas(icnt).Setuzoku_BarMate = CStr(dr.Item(FLD.Setuzoku_BarMate))
						Case FLD.Tugi_Num : rdatas(icnt).Tugi_Num = CDbl(dr.Item(FLD.Tugi_Num))
						Case FLD.MainTan1Num : rdatas(icnt).Asetu.MainTan1Num = CInt(dr.Item(FLD.MainTan1Num))
						Case FLD.MainNakaNum : rdatas(icnt).Asetu.MainNakaNum = CInt(dr.Item(FLD.MainNakaNum))
						Case FLD.MainTan2Num : rdatas(icnt).Asetu.MainTan2Num = CInt(dr.Item(FLD.MainTan2Num))
						Case FLD.ToshiNum : rdatas(icnt).Asetu.ToshiNum = CInt(dr.Item(FLD.ToshiNum))
						Case FLD.SpanNum : rdatas(icnt).Asetu.SpanNum = CInt(dr.Item(FLD.SpanNum))
						Case FLD.HariLeng : rdatas(icnt).Asetu.HariLeng = CDbl(dr.Item(FLD.HariLeng))
						Case FLD.KijyunLeng : rdatas(icnt).Asetu.KijyunLeng = CDbl(dr.Item(FLD.KijyunLeng))
						Case FLD.Rate : rdatas(icnt).Asetu.Rate = CDbl(dr.Item(FLD.Rate))
						Case FLD.Keisu1 : rdatas(icnt).Asetu.Keisu1 = CDbl(dr.Item(FLD.Keisu1))
						Case FLD.Keisu2 : rdatas(icnt).Asetu.Keisu2 = CDbl(dr.Item(FLD.Keisu2))
						Case FLD.Num : rdatas(icnt).Asetu.Num = CDbl(dr.Item(FLD.Num))
						Case FLD.Bikou : rdatas(icnt).Asetu.Bikou = CStr(dr.Item(FLD.Bikou))
					End Select
				Next i
				icnt += 1
			Loop
			dr.Close()
			' icnt is still 1 if no row was processed, and that is reported as 10000.
			If icnt < 2 Then
				s = 10000
			End If
		Catch ex As SQLiteException
			' Only this branch reports an error code; the other branch stores the message and uses
			' 10000.
			s = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			s = 10000
		Finally
			' Closes the reader when an exception skipped the Close inside the Try.
			If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
		End Try
		' Any nonzero result clears _succeeded, and AutoAccess then closes the connection on every
		' path that reaches here.
		If s <> 0 Then _succeeded = False
		If AutoAccess Then Close()
		Return s
	End Function
	''' <summary>
	''' Returns False only when running the statement throws; a negative result from ExecuteNonQuery
	''' still returns True.
	''' </summary>
	Private Function ExecuteBatchCommand() As Boolean
		Dim sql As String  'SQL文字列
		Dim s As Boolean = True
		Dim tablename As String = TBL.EstmRebar
		' The column order here sets the table layout. ReadEstmRebar matches columns by name, so
		' it does not depend on this order.
		sql = CreateTableString & tablename & StartString
		sql &= FLD.ID & IntegerType & AutoIncrement
		sql &= FLD.BuzaiType & IntegerType
		sql &= FLD.FugoR & TextType
		sql &= FLD.Kai & IntegerType
		sql &= FLD.X1 & IntegerType
		sql &= FLD.Y1 & IntegerType
		sql &= FLD.X2 & IntegerType
		sql &= FLD.Y2 & IntegerType
		' These columns are declared with IntegerType, but ReadEstmRebar converts them with CDbl.
		sql &= FLD.OffsetX1 & IntegerType
		sql &= FLD.OffsetY1 & IntegerType
		sql &= FLD.OffsetX2 & IntegerType
		sql &= FLD.OffsetY2 & IntegerType
		sql &= FLD.KEI & TextType
		sql &= FLD.LL & IntegerType
		sql &= FLD.NN & IntegerType
		sql &= FLD.WeightUnit & IntegerType
		sql &= FLD.WeightHon & IntegerType
		sql &= FLD.Weight & IntegerType
		sql &= FLD.Pat & TextType
		sql &= FLD.BarMate & TextType
		sql &= FLD.Setuzoku_KEI & TextType
		sql &= FLD.Setuzoku_BarMate & TextType
		sql &= FLD.Tugi_Num & IntegerType
		sql &= FLD.MainTan1Num & IntegerType
		sql &= FLD.MainNakaNum & IntegerType
		sql &= FLD.MainTan2Num & IntegerType
		sql &= FLD.ToshiNum & IntegerType
		sql &= FLD.SpanNum & IntegerType
		sql &= FLD.HariLeng & IntegerType
		sql &= FLD.KijyunLeng & IntegerType
		sql &= FLD.Rate & IntegerType
		sql &= FLD.Keisu1 & IntegerType
		sql &= FLD.Keisu2 & IntegerType
		sql &= FLD.Num & IntegerType
		sql &= FLD.Bikou & TextType & EndString
		Try
			_command.CommandText = sql
			' A negative affected-row count leads to DeleteFrom on the table.
			If _command.ExecuteNonQuery() < 0 Then
				DeleteFrom(tablename)
			End If

		Catch ex As Exception
			s = False
		End Try
		Return s
	End Function
#End Region
End Class
