' Loads layer-related rows from SQLite tables into arrays or a single record, choosing the
' reference table when IsRef is True. Each array loader first counts matching rows with
' GetRecordNumber, using the same WHERE fragment it then appends to the SELECT. It then sizes the
' array and walks the reader, copying columns into each element by column name. All loaders share
' the class's _command object. Each returns an enumErr value or a raw SQLite error code.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.CommonVb
Imports SCLib4
Imports GarroLor.FileFormat

Partial Public Class DB

#Region "CommonUse"

	' Database用関数

	'Layer1テーブル読み込み
	Private Function LoadLayers(ByVal Layer2TblID As Integer, ByVal Layer2No As Integer, ByRef Layer1() As ScadLayerxStructure, Optional ByVal IsRef As Boolean = False) As Integer

		Dim lngNum As Integer = 0
		Dim reader As SQLiteDataReader = Nothing
		Dim sqTableType As String = ""
		Dim strSQL As String = ""
		Dim strValue As String = ""

		If IsRef = True Then
			sqTableType = cLayerRFileName
		Else
			sqTableType = cLayerFileName
		End If

		' The filter matches both the layer table id and the Layer2 number, so only layers of one
		' Layer2 entry are read.
		strValue = cSQLSTR_SelectKeyColumn & cSQLSTR_LAYERTABLEID & Layer2TblID & cSQLSTR_Layer2 & Layer2No

		strSQL = cSQLSTR_AllColumnSelect & sqTableType & strValue

		' The count uses the same filter text as the query, so the array size matches the rows the
		' SELECT should return.
		lngNum = GetRecordNumber(sqTableType, strValue)

		' An empty match is not an error: the caller gets ERR_NORMAL and an array that holds only
		' the unused slot 0.
		If lngNum < 1 Then
			ReDim Layer1(0)
			Return enumErr.ERR_NORMAL
		Else
			' Arrays are 1-based. For a count of 3, ReDim gives indices 0 to 3, elements 1 to 3
			' are created, and the k-th row fills index k.
			ReDim Layer1(lngNum)
			For i As Integer = 1 To lngNum
				Layer1(i) = New ScadLayerxStructure
			Next
		End If

		'読み込みレコードセット
		Try
			' _command is shared by all loaders, so its CommandText is replaced on every call.
			_command.CommandText = strSQL
			reader = _command.ExecuteReader()
			' The counter is reused here as the index of the row being filled.
			lngNum = 0
			Do
				reader.Read()
				If Not reader.HasRows Then Exit Do
				' If more rows arrive than were counted, this index passes the array bound, and
				' the general Catch below turns that into ERR_NODATA.
				lngNum += 1

				For i As Integer = 0 To reader.FieldCount - 1
					' NULL columns are skipped, so the element keeps the value set by its
					' constructor.
					If Not reader.IsDBNull(i) Then
						' Columns are matched by name, not by position, so column order in the
						' table does not matter, and unknown columns fall through to Case Else.
						Select Case reader.GetName(i)
							Case cSQLSTR_KeyID
								Layer1(lngNum).TblID = reader.Item(cSQLSTR_KeyID)
							Case cSQLSTR_TABLENOCol
								Layer1(lngNum).TableNo = reader.Item(cSQLSTR_TABLENOCol)
							Case cSQLSTR_LAYER
								Layer1(lngNum).LayID = reader.Item(cSQLSTR_LAYER)
							Case cSQLSTR_LayerBui
								Layer1(lngNum).LayBui = reader.Item(cSQLSTR_LayerBui)
							Case cSQLSTR_LayerKind
								Layer1(lngNum).LayKind = reader.Item(cSQLSTR_LayerKind)
							Case cSQLSTR_LayerAttrib
								Layer1(lngNum).LayAttrib = reader.Item(cSQLSTR_LayerAttrib)
							Case cSQLSTR_LayerName
								Layer1(lngNum).LayName = reader.Item(cSQLSTR_LayerName)
							Case cSQLSTR_LayerRange
								' The range column is stored in the line-kind field.
								Layer1(lngNum).LayLineKind = reader.Item(cSQLSTR_LayerRange)
							Case cSQLSTR_ColorNo
								Layer1(lngNum).LayColorNo = reader.Item(cSQLSTR_ColorNo)
							Case Else

						End Select
					End If
				Next

			Loop
			reader.Close()

			' Rows were counted but none were read, which is reported as no data, unlike the
			' zero-count case above.
			If lngNum = 0 Then Return enumErr.ERR_NODATA

		Catch ex As SQLiteException
			' The SQLite error code is returned in place of an enumErr value, and
			' _lastErrorMessage is not set on this path.
			Return ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			Return enumErr.ERR_NODATA
		Finally
			' Closes the reader when an exception left it open, so the shared command can be used
			' again.
			If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
		End Try

		Return enumErr.ERR_NORMAL

	End Function

	'Layerzokuxテーブル読み込み
	Private Function LoadLayerList(ByVal LayerxTblID As Integer, ByRef LayerZokux() As ScadLayZokuxStructure, Optional ByVal IsRef As Boolean = False) As Integer

		Dim lngNum As Integer = 0
		Dim reader As SQLiteDataReader = Nothing
		Dim sqTableType As String = ""
		Dim strSQL As String = ""
		Dim strValue As String = ""

		If IsRef = True Then
			sqTableType = cLayZokuxRFileName
		Else
			sqTableType = cLayZokuxFileName
		End If

		' Unlike LoadLayers, this filters on the layer table id alone.
		strValue = cSQLSTR_SelectKeyColumn & cSQLSTR_LAYERTABLEID & LayerxTblID

		strSQL = cSQLSTR_AllColumnSelect & sqTableType & strValue

		lngNum = GetRecordNumber(sqTableType, strValue)

		' Same empty-result rule as LoadLayers: ERR_NORMAL with only slot 0.
		If lngNum < 1 Then
			ReDim LayerZokux(0)
			Return enumErr.ERR_NORMAL
		Else
			' Same 1-based layout: row k goes to index k, and slot 0 stays unfilled.
			ReDim LayerZokux(lngNum)
			For i As Integer = 1 To lngNum
				LayerZokux(i) = New ScadLayZokuxStructure
			Next
		End If

		'読み込みレコードセット
		Try
			_command.CommandText = strSQL
			reader = _command.ExecuteReader()
			lngNum = 0
			Do
				reader.Read()
				If Not reader.HasRows Then Exit Do
				lngNum += 1

				For i As Integer = 0 To reader.FieldCount - 1
					If Not reader.IsDBNull(i) Then
						Select Case reader.GetName(i)
							Case cSQLSTR_KeyID
								LayerZokux(lngNum).TblID = reader.Item(cSQLSTR_KeyID)
							Case cSQLSTR_LayerNo
								LayerZokux(lngNum).LayNo = reader.Item(cSQLSTR_LayerNo)
							Case cSQLSTR_LayerName
								LayerZokux(lngNum).LayName = reader.Item(cSQLSTR_LayerName)
							Case cSQLSTR_LayerRange
								LayerZokux(lngNum).LayLineKind = reader.Item(cSQLSTR_LayerRange)
							Case cSQLSTR_ColorNo
								LayerZokux(lngNum).LayColorNo = reader.Item(cSQLSTR_ColorNo)
							Case Else

						End Select
					End If
				Next

			Loop
			reader.Close()

			If lngNum = 0 Then Return enumErr.ERR_NODATA

		Catch ex As SQLiteException
			Return ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			Return enumErr.ERR_NODATA
		Finally
			If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
		End Try

		Return enumErr.ERR_NORMAL

	End Function

	'LineKindxテーブル読み込み
	Private Function LoadLineKind(ByVal LayerxTblID As Integer, ByRef LineKind As ScadLineKindxStructure, Optional ByVal IsRef As Boolean = False) As Integer

		' There is no count step here, because only a single record is read.
		Dim reader As SQLiteDataReader = Nothing
		Dim sqTableType As String = ""
		Dim strSQL As String = ""
		Dim strValue As String = ""
		' Records whether a row was found, so the check after closing the reader can report
		' ERR_NODATA.
		Dim boo As Boolean = False

		If IsRef = True Then
			sqTableType = cLineKindxRFileName
		Else
			sqTableType = cLineKindxFileName
		End If

		strValue = cSQLSTR_SelectKeyColumn & cSQLSTR_LAYERTABLEID & LayerxTblID
		strSQL = cSQLSTR_AllColumnSelect & sqTableType & strValue

		'読み込みレコードセット
		Try
			_command.CommandText = strSQL
			reader = _command.ExecuteReader()
			' Only the first matching row is read, and any further rows are ignored.
			reader.Read()
			If reader.HasRows Then
				For i As Integer = 0 To reader.FieldCount - 1
					' When no row is found or a column is NULL, the matching fields of LineKind
					' keep whatever they held on entry.
					If Not reader.IsDBNull(i) Then
						Select Case reader.GetName(i)
							Case cSQLSTR_KeyID
								LineKind.TblID = reader.Item(cSQLSTR_KeyID)
							Case cSQLSTR_SenHoso
								LineKind.LineHoso = reader.Item(cSQLSTR_SenHoso)
							Case cSQLSTR_SenRegular
								LineKind.LineRegular = reader.Item(cSQLSTR_SenRegular)
							Case cSQLSTR_SenFuto
								LineKind.LineFuto = reader.Item(cSQLSTR_SenFuto)
							Case Else

						End Select
					End If
				Next
				boo = True
			End If
			reader.Close()

			' A missing row is reported as ERR_NODATA, while a matching row gives ERR_NORMAL
			' below.
			If boo = False Then Return enumErr.ERR_NODATA

		Catch ex As SQLiteException
			Return ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			Return enumErr.ERR_NODATA
		Finally
			If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
		End Try

		Return enumErr.ERR_NORMAL

	End Function

	'SakuzuEditxテーブル読み込み
	Private Function LoadEditRecords(ByVal UfWinTblID As Integer, ByRef SakuzuEditxInfo() As ScadSakuzuEditxStructure, Optional ByVal IsRef As Boolean = False) As Integer

		Dim lngNum As Integer = 0
		Dim reader As SQLiteDataReader = Nothing
		Dim sqTableType As String = ""
		Dim strSQL As String = ""
		Dim strValue As String = ""

		If IsRef = True Then
			sqTableType = cSakuzuEditxRFileName
		Else
			sqTableType = cSakuzuEditxFileName
		End If

		' Edit records are filtered on the same layer table id column, using the UfWinTblID value.
		strValue = cSQLSTR_SelectKeyColumn & cSQLSTR_LAYERTABLEID & UfWinTblID

		strSQL = cSQLSTR_AllColumnSelect & sqTableType & strValue

		lngNum = GetRecordNumber(sqTableType, strValue)

		' Zero matches return ERR_NORMAL with only slot 0, as in the other array loaders.
		If lngNum < 1 Then
			ReDim SakuzuEditxInfo(0)
			Return enumErr.ERR_NORMAL
		Else
			' Elements 1 to the count are created up front, so field assignments never hit an
			' empty slot within that range.
			ReDim SakuzuEditxInfo(lngNum)
			For i As Integer = 1 To lngNum
				SakuzuEditxInfo(i) = New ScadSakuzuEditxStructure
			Next
		End If

		'読み込みレコードセット
		Try
			_command.CommandText = strSQL
			reader = _command.ExecuteReader()
			lngNum = 0
			Do
				reader.Read()
				If Not reader.HasRows Then Exit Do
				lngNum += 1

				For i As Integer = 0 To reader.FieldCount - 1
					If Not reader.IsDBNull(i) Then
						Select Case reader.GetName(i)
							Case cSQLSTR_KeyID
								SakuzuEditxInfo(lngNum).TblID = reader.Item(cSQLSTR_KeyID)
							Case cSQLSTR_SEMETID
								SakuzuEditxInfo(lngNum).ID = reader.Item(cSQLSTR_SEMETID)
							Case cSQLSTR_SEMEBUN
								SakuzuEditxInfo(lngNum).Bunrui = reader.Item(cSQLSTR_SEMEBUN)
							Case cSQLSTR_SFILETITLE
								SakuzuEditxInfo(lngNum).FileTitle = reader.Item(cSQLSTR_SFILETITLE)
							Case cSQLSTR_SINDEX
								SakuzuEditxInfo(lngNum).IndexNo = reader.Item(cSQLSTR_SINDEX)
							Case cSQLSTR_SVALUETEXT
								SakuzuEditxInfo(lngNum).ValueText = reader.Item(cSQLSTR_SVALUETEXT)
							Case Else

						End Select
					End If
				Next

			Loop
			reader.Close()

			' Rows were counted but none were read, which gives ERR_NODATA.
			If lngNum = 0 Then Return enumErr.ERR_NODATA

		Catch ex As SQLiteException
			Return ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			Return enumErr.ERR_NODATA
		Finally
			If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
		End Try

		Return enumErr.ERR_NORMAL

	End Function
#End Region
End Class
