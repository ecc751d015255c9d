' Writes one drawing's layer-related settings into SQLite tables, and every inserted row is keyed
' by the dataId the caller passes in. Each save method uses a flag to choose between an A and a B
' table, builds an INSERT statement from fragments in Queries.SqlQueryText, then binds values on
' the shared _command and executes it once per record. Array inputs are read from index 1 upward,
' so slot 0 is never written, and for most arrays the loop position is stored as the sequence
' column. SaveLayerCtrls calls SaveLayers for each control entry and passes that entry's number,
' so layer rows line up with their control row. Each method returns 0 for success or nothing to
' do, a SQLite error code, or 10000 for other exceptions.
Imports System.Data.SQLite

Imports FileFormat


Partial Public Class DB

#Region "SBTableへのデータ登録 ｓｕｂ"


	''' <summary>
	''' Inserts a single row of 47 Double Mark values for dataId. It returns 0 when nothing is
	''' passed or the insert succeeds, the SQLite error code when the driver throws, and 10000 with
	''' _lastErrorMessage set for any other exception.
	''' </summary>
	Private Function SaveTcorner(ByVal dataId As Integer, ByVal data As FileFormat.ScadTcornerxStructure, ByVal useTableA As Boolean) As Integer


		Dim result As Integer = 0
		Dim tableName As String = ""
		Dim sql As String = ""

		' A Nothing object counts as nothing to store and reports success, so a caller gets the
		' same 0 as for a written row.
		If data Is Nothing = True Then
			'データなし
			Return result
		End If

		' useTableA only chooses which of the two Tcorner tables receives the row; the column list
		' and bound values are the same either way.
		If useTableA = True Then
			tableName = Queries.SqlQueryText.TcornerTableA()
		Else
			tableName = Queries.SqlQueryText.TcornerTableB()
		End If
		' Column names and value placeholders are appended in matching order, Mark01 through
		' Mark47. Adding a field means adding its Column, Value and Param entries together so the
		' three lists stay aligned.
		sql = Queries.SqlQueryText.InsertInto() + tableName + Queries.SqlQueryText.ColumnListOpen()
		sql &= Queries.SqlQueryText.IdColumn()
		sql &= Queries.SqlQueryText.TcornerMark01Column()
		sql &= Queries.SqlQueryText.TcornerMark02Column()
		sql &= Queries.SqlQueryText.TcornerMark03Column()
		sql &= Queries.SqlQueryText.TcornerMark04Column()
		sql &= Queries.SqlQueryText.TcornerMark05Column()
		sql &= Queries.SqlQueryText.TcornerMark06Column()
		sql &= Queries.SqlQueryText.TcornerMark07Column()
		sql &= Queries.SqlQueryText.TcornerMark08Column()
		sql &= Queries.SqlQueryText.TcornerMark09Column()
		sql &= Queries.SqlQueryText.TcornerMark10Column()
		sql &= Queries.SqlQueryText.TcornerMark11Column()
		sql &= Queries.SqlQueryText.TcornerMark12Column()
		sql &= Queries.SqlQueryText.TcornerMark13Column()
		sql &= Queries.SqlQueryText.TcornerMark14Column()
		sql &= Queries.SqlQueryText.TcornerMark15Column()
		sql &= Queries.SqlQueryText.TcornerMark16Column()
		sql &= Queries.SqlQueryText.TcornerMark17Column()
		sql &= Queries.SqlQueryText.TcornerMark18Column()
		sql &= Queries.SqlQueryText.TcornerMark19Column()
		sql &= Queries.SqlQueryText.TcornerMark20Column()
		sql &= Queries.SqlQueryText.TcornerMark21Column()
		sql &= Queries.SqlQueryText.TcornerMark22Column()
		sql &= Queries.SqlQueryText.TcornerMark23Column()
		sql &= Queries.SqlQueryText.TcornerMark24Column()
		sql &= Queries.SqlQueryText.TcornerMark25Column()
		sql &= Queries.SqlQueryText.TcornerMark26Column()
		sql &= Queries.SqlQueryText.TcornerMark27Column()
		sql &= Queries.SqlQueryText.TcornerMark28Column()
		sql &= Queries.SqlQueryText.TcornerMark29Column()
		sql &= Queries.SqlQueryText.TcornerMark30Column()
		sql &= Queries.SqlQueryText.TcornerMark31Column()
		sql &= Queries.SqlQueryText.TcornerMark32Column()
		sql &= Queries.SqlQueryText.TcornerMark33Column()
		sql &= Queries.SqlQueryText.TcornerMark34Column()
		sql &= Queries.SqlQueryText.TcornerMark35Column()
		sql &= Queries.SqlQueryText.TcornerMark36Column()
		sql &= Queries.SqlQueryText.TcornerMark37Column()
		sql &= Queries.SqlQueryText.TcornerMark38Column()
		sql &= Queries.SqlQueryText.TcornerMark39Column()
		sql &= Queries.SqlQueryText.TcornerMark40Column()
		sql &= Queries.SqlQueryText.TcornerMark41Column()
		sql &= Queries.SqlQueryText.TcornerMark42Column()
		sql &= Queries.SqlQueryText.TcornerMark43Column()
		sql &= Queries.SqlQueryText.TcornerMark44Column()
		sql &= Queries.SqlQueryText.TcornerMark45Column()
		sql &= Queries.SqlQueryText.TcornerMark46Column()
		sql &= Queries.SqlQueryText.TcornerMark47Column()
		sql &= Queries.SqlQueryText.ValuesOpen()
		sql &= Queries.SqlQueryText.IdValue()
		sql &= Queries.SqlQueryText.TcornerMark01Value()
		sql &= Queries.SqlQueryText.TcornerMark02Value()
		sql &= Queries.SqlQueryText.TcornerMark03Value()
		sql &= Queries.SqlQueryText.TcornerMark04Value()
		sql &= Queries.SqlQueryText.TcornerMark05Value()
		sql &= Queries.SqlQueryText.TcornerMark06Value()
		sql &= Queries.SqlQueryText.TcornerMark07Value()
		sql &= Queries.SqlQueryText.TcornerMark08Value()
		sql &= Queries.SqlQueryText.TcornerMark09Value()
		sql &= Queries.SqlQueryText.TcornerMark10Value()
		sql &= Queries.SqlQueryText.TcornerMark11Value()
		sql &= Queries.SqlQueryText.TcornerMark12Value()
		sql &= Queries.SqlQueryText.TcornerMark13Value()
		sql &= Queries.SqlQueryText.TcornerMark14Value()
		sql &= Queries.SqlQueryText.TcornerMark15Value()
		sql &= Queries.SqlQueryText.TcornerMark16Value()
		sql &= Queries.SqlQueryText.TcornerMark17Value()
		sql &= Queries.SqlQueryText.TcornerMark18Value()
		sql &= Queries.SqlQueryText.TcornerMark19Value()
		sql &= Queries.SqlQueryText.TcornerMark20Value()
		sql &= Queries.SqlQueryText.TcornerMark21Value()
		sql &= Queries.SqlQueryText.TcornerMark22Value()
		sql &= Queries.SqlQueryText.TcornerMark23Value()
		sql &= Queries.SqlQueryText.TcornerMark24Value()
		sql &= Queries.SqlQueryText.TcornerMark25Value()
		sql &= Queries.SqlQueryText.TcornerMark26Value()
		sql &= Queries.SqlQueryText.TcornerMark27Value()
		sql &= Queries.SqlQueryText.TcornerMark28Value()
		sql &= Queries.SqlQueryText.TcornerMark29Value()
		sql &= Queries.SqlQueryText.TcornerMark30Value()
		sql &= Queries.SqlQueryText.TcornerMark31Value()
		sql &= Queries.SqlQueryText.TcornerMark32Value()
		sql &= Queries.SqlQueryText.TcornerMark33Value()
		sql &= Queries.SqlQueryText.TcornerMark34Value()
		sql &= Queries.SqlQueryText.TcornerMark35Value()
		sql &= Queries.SqlQueryText.TcornerMark36Value()
		sql &= Queries.SqlQueryText.TcornerMark37Value()
		sql &= Queries.SqlQueryText.TcornerMark38Value()
		sql &= Queries.SqlQueryText.TcornerMark39Value()
		sql &= Queries.SqlQueryText.TcornerMark40Value()
		sql &= Queries.SqlQueryText.TcornerMark41Value()
		sql &= Queries.SqlQueryText.TcornerMark42Value()
		sql &= Queries.SqlQueryText.TcornerMark43Value()
		sql &= Queries.SqlQueryText.TcornerMark44Value()
		sql &= Queries.SqlQueryText.TcornerMark45Value()
		sql &= Queries.SqlQueryText.TcornerMark46Value()
		sql &= Queries.SqlQueryText.TcornerMark47Value()

		Try
			' _command is shared by every save method, and parameters from an earlier call would
			' otherwise stay attached, so they are cleared before this insert binds its own.
			_command.Parameters.Clear()
			_command.Parameters.Add(Queries.SqlQueryText.IdParam(), DbType.Int32).Value = dataId
			' Each Mark property is bound as a Double under the parameter name that the matching
			' Value fragment refers to.
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark01Param(), DbType.Double).Value = data.Mark01
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark02Param(), DbType.Double).Value = data.Mark02
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark03Param(), DbType.Double).Value = data.Mark03
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark04Param(), DbType.Double).Value = data.Mark04
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark05Param(), DbType.Double).Value = data.Mark05
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark06Param(), DbType.Double).Value = data.Mark06
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark07Param(), DbType.Double).Value = data.Mark07
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark08Param(), DbType.Double).Value = data.Mark08
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark09Param(), DbType.Double).Value = data.Mark09
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark10Param(), DbType.Double).Value = data.Mark10
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark11Param(), DbType.Double).Value = data.Mark11
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark12Param(), DbType.Double).Value = data.Mark12
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark13Param(), DbType.Double).Value = data.Mark13
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark14Param(), DbType.Double).Value = data.Mark14
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark15Param(), DbType.Double).Value = data.Mark15
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark16Param(), DbType.Double).Value = data.Mark16
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark17Param(), DbType.Double).Value = data.Mark17
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark18Param(), DbType.Double).Value = data.Mark18
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark19Param(), DbType.Double).Value = data.Mark19
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark20Param(), DbType.Double).Value = data.Mark20
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark21Param(), DbType.Double).Value = data.Mark21
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark22Param(), DbType.Double).Value = data.Mark22
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark23Param(), DbType.Double).Value = data.Mark23
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark24Param(), DbType.Double).Value = data.Mark24
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark25Param(), DbType.Double).Value = data.Mark25
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark26Param(), DbType.Double).Value = data.Mark26
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark27Param(), DbType.Double).Value = data.Mark27
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark28Param(), DbType.Double).Value = data.Mark28
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark29Param(), DbType.Double).Value = data.Mark29
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark30Param(), DbType.Double).Value = data.Mark30
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark31Param(), DbType.Double).Value = data.Mark31
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark32Param(), DbType.Double).Value = data.Mark32
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark33Param(), DbType.Double).Value = data.Mark33
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark34Param(), DbType.Double).Value = data.Mark34
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark35Param(), DbType.Double).Value = data.Mark35
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark36Param(), DbType.Double).Value = data.Mark36
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark37Param(), DbType.Double).Value = data.Mark37
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark38Param(), DbType.Double).Value = data.Mark38
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark39Param(), DbType.Double).Value = data.Mark39
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark40Param(), DbType.Double).Value = data.Mark40
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark41Param(), DbType.Double).Value = data.Mark41
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark42Param(), DbType.Double).Value = data.Mark42
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark43Param(), DbType.Double).Value = data.Mark43
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark44Param(), DbType.Double).Value = data.Mark44
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark45Param(), DbType.Double).Value = data.Mark45
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark46Param(), DbType.Double).Value = data.Mark46
			_command.Parameters.Add(Queries.SqlQueryText.TcornerMark47Param(), DbType.Double).Value = data.Mark47

			' The command text is assigned after binding. Both steps finish before
			' ExecuteNonQuery, so the statement runs with exactly this method's parameters.
			_command.CommandText = sql

			' ExecuteNonQuery returns the number of rows affected, normally 1 for this insert. Any
			' positive count becomes 0, so the return value means success and is not a row count.
			result = _command.ExecuteNonQuery()
			If result > 0 Then result = 0
		Catch ex As SQLiteException
			' SQLite failures return the driver's error code, and _lastErrorMessage is left
			' unchanged on this path.
			result = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			' 10000 is the catch-all code for non-SQLite exceptions; the caller can read the
			' message from _lastErrorMessage.
			result = 10000
		End Try

		Return result

	End Function


	''' <summary>
	''' Inserts one row per layer control entry, then saves that entry's Layer array through
	''' SaveLayers with the same control number. It returns the first nonzero code SaveLayers
	''' reported, or 0 if there was none. If an insert here throws, it returns the exception's code
	''' instead.
	''' </summary>
	Private Function SaveLayerCtrls(ByVal dataId As Integer, ByVal data() As FileFormat.ScadLayerCtrlxStructure, ByVal useTableA As Boolean) As Integer


		Dim result As Integer = 0
		' Keeps the first nonzero result from SaveLayers across all iterations, and stays 0 while
		' every layer save succeeds.
		Dim layerResult As Integer = 0
		Dim tableName As String = ""
		Dim sql As String = ""

		' Nothing, or an array whose upper bound is 0 (only the skipped slot 0 exists), means
		' there is nothing to save, and the method returns 0 without touching the database.
		If data Is Nothing = True Then Return result
		If UBound(data) = 0 Then Return result

		' The flag chooses the control table here and is passed on unchanged to SaveLayers, so
		' control rows and their layer rows go to the same A or B set.
		If useTableA = True Then
			tableName = Queries.SqlQueryText.LayerCtrlTableA()
		Else
			tableName = Queries.SqlQueryText.LayerCtrlTableB()
		End If
		' The SQL text is built once outside the loop and reused for every entry; only the bound
		' parameters change per iteration.
		sql = Queries.SqlQueryText.InsertInto() + tableName + Queries.SqlQueryText.ColumnListOpen()
		sql &= Queries.SqlQueryText.IdColumn()
		sql &= Queries.SqlQueryText.CtrlNoColumn()
		sql &= Queries.SqlQueryText.TableNameColumn()
		sql &= Queries.SqlQueryText.UseFlagColumn()
		sql &= Queries.SqlQueryText.CadTypeColumn()
		sql &= Queries.SqlQueryText.ValuesOpen()
		sql &= Queries.SqlQueryText.IdValue()
		sql &= Queries.SqlQueryText.CtrlNoValue()
		sql &= Queries.SqlQueryText.TableNameValue()
		sql &= Queries.SqlQueryText.UseFlagValue()
		sql &= Queries.SqlQueryText.CadTypeValue()

		Try
			' The loop starts at 1, so element 0 is never saved. With UBound 3, elements 1, 2 and
			' 3 are stored with CtrlNo 1, 2 and 3.
			For i As Integer = 1 To UBound(data)

				_command.Parameters.Clear()
				_command.Parameters.Add(Queries.SqlQueryText.IdParam(), DbType.Int32).Value = dataId
				' The control number is the array position and not a field of the entry.
				' Reordering the array therefore changes the stored numbers and the layer rows
				' that SaveLayers ties to them.
				_command.Parameters.Add(Queries.SqlQueryText.CtrlNoParam(), DbType.Int32).Value = i
				' TableName and UseFlag are bound as strings and CadType as Int32, in the same
				' order as the column and value fragments above.
				_command.Parameters.Add(Queries.SqlQueryText.TableNameParam(), DbType.String).Value = data(i).TableName
				_command.Parameters.Add(Queries.SqlQueryText.UseFlagParam(), DbType.String).Value = data(i).UseFlag
				_command.Parameters.Add(Queries.SqlQueryText.CadTypeParam(), DbType.Int32).Value = data(i).CadType


				_command.CommandText = sql

				' If this insert throws, control jumps to the catch blocks, so this entry's layers
				' and all later entries are not written. Rows inserted before the failure stay in
				' the table.
				result = _command.ExecuteNonQuery()
				If result > 0 Then result = 0

				' This overwrites the 0 from the insert above. A nonzero code from SaveLayers does
				' not stop the loop, and the value returned is the first nonzero code from any
				' control table's layers.
				result = SaveLayers(dataId, i, data(i).Layer, useTableA)
				' Example: if SaveLayers returns 0, 19 and 5 for entries 1 to 3, layerResult
				' becomes 19 at entry 2 and stays 19.
				If layerResult = 0 Then layerResult = result


			Next i
			' The value returned after a full loop comes only from the layer saves; the
			' control-row inserts add nothing to it except by throwing.
			result = layerResult

		Catch ex As SQLiteException
			result = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			result = 10000
		End Try

		Return result

	End Function


	''' <summary>
	''' Inserts one row per layer of a single control entry, tagged with dataId and the ctrlNo
	''' passed in by SaveLayerCtrls. Unlike the control rows, the layer id is taken from each
	''' element's LayID, not from the loop position.
	''' </summary>
	Private Function SaveLayers(ByVal dataId As Integer, ByVal ctrlNo As Integer, ByVal data() As FileFormat.ScadLayerxStructure, ByVal useTableA As Boolean) As Integer


		Dim result As Integer = 0
		Dim tableName As String = ""
		Dim sql As String = ""

		' A Nothing array or one with only slot 0 returns 0. SaveLayerCtrls then treats that
		' control entry's layers as saved.
		If data Is Nothing = True Then Return result
		If UBound(data) = 0 Then Return result

		If useTableA = True Then
			tableName = Queries.SqlQueryText.LayerTableA()
		Else
			tableName = Queries.SqlQueryText.LayerTableB()
		End If
		' Nine columns are listed, and the nine Value fragments and nine bound parameters below
		' must keep the same order.
		sql = Queries.SqlQueryText.InsertInto() + tableName + Queries.SqlQueryText.ColumnListOpen()
		sql &= Queries.SqlQueryText.IdColumn()
		sql &= Queries.SqlQueryText.CtrlNoColumn()
		sql &= Queries.SqlQueryText.LayIdColumn()
		sql &= Queries.SqlQueryText.LayBuiColumn()
		sql &= Queries.SqlQueryText.LayKindColumn()
		sql &= Queries.SqlQueryText.LayAttribColumn()
		sql &= Queries.SqlQueryText.LayNameColumn()
		sql &= Queries.SqlQueryText.LayLineKindColumn()
		sql &= Queries.SqlQueryText.LayColorNoColumn()
		sql &= Queries.SqlQueryText.ValuesOpen()
		sql &= Queries.SqlQueryText.IdValue()
		sql &= Queries.SqlQueryText.CtrlNoValue()
		sql &= Queries.SqlQueryText.LayIdValue()
		sql &= Queries.SqlQueryText.LayBuiValue()
		sql &= Queries.SqlQueryText.LayKindValue()
		sql &= Queries.SqlQueryText.LayAttribValue()
		sql &= Queries.SqlQueryText.LayNameValue()
		sql &= Queries.SqlQueryText.LayLineKindValue()
		sql &= Queries.SqlQueryText.LayColorNoValue()

		Try
			' Element 0 is skipped here too. Each iteration clears and rebinds the parameters,
			' then runs the same SQL text.
			For i As Integer = 1 To UBound(data)

				_command.Parameters.Clear()
				_command.Parameters.Add(Queries.SqlQueryText.IdParam(), DbType.Int32).Value = dataId
				' ctrlNo stays the same for the whole call, which links every layer row to the
				' control row inserted with the same number.
				_command.Parameters.Add(Queries.SqlQueryText.CtrlNoParam(), DbType.Int32).Value = ctrlNo
				_command.Parameters.Add(Queries.SqlQueryText.LayIdParam(), DbType.Int32).Value = data(i).LayID
				_command.Parameters.Add(Queries.SqlQueryText.LayBuiParam(), DbType.String).Value = data(i).LayBui
				_command.Parameters.Add(Queries.SqlQueryText.LayKindParam(), DbType.String).Value = data(i).LayKind
				_command.Parameters.Add(Queries.SqlQueryText.LayAttribParam(), DbType.String).Value = data(i).LayAttrib
				_command.Parameters.Add(Queries.SqlQueryText.LayNameParam(), DbType.String).Value = data(i).LayName
				' LayLineKind and LayColorNo are bound as Int32, while LayBui, LayKind, LayAttrib
				' and LayName are bound as strings.
				_command.Parameters.Add(Queries.SqlQueryText.LayLineKindParam(), DbType.Int32).Value = data(i).LayLineKind
				_command.Parameters.Add(Queries.SqlQueryText.LayColorNoParam(), DbType.Int32).Value = data(i).LayColorNo

				_command.CommandText = sql

				' Only the last row's outcome stays in result, as 0. A throw ends the loop early,
				' and the rows already inserted for this control number remain.
				result = _command.ExecuteNonQuery()
				If result > 0 Then result = 0

			Next i

		Catch ex As SQLiteException
			' This code goes back to SaveLayerCtrls as its result, where it may become the first
			' nonzero value kept in layerResult.
			result = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			result = 10000
		End Try

		Return result

	End Function


	''' <summary>
	''' Inserts one row per layer attribute element, numbered by ZokuNo from its array position and
	''' carrying the element's LayName, LayLineKind and LayColorNo.
	''' </summary>
	Private Function SaveLayerAttributes(ByVal dataId As Integer, ByVal data() As FileFormat.ScadLayZokuxStructure, ByVal useTableA As Boolean) As Integer


		Dim result As Integer = 0
		Dim tableName As String = ""
		Dim sql As String = ""

		' As in the other array savers, Nothing or an array holding only slot 0 returns 0 and
		' executes nothing.
		If data Is Nothing = True Then Return result
		If UBound(data) = 0 Then Return result

		' The flag chooses between the two LayZoku tables; the statement shape is the same for
		' both.
		If useTableA = True Then
			tableName = Queries.SqlQueryText.LayZokuTableA()
		Else
			tableName = Queries.SqlQueryText.LayZokuTableB()
		End If
		' This reuses the LayName, LayLineKind and LayColorNo fragments from the layer insert, so
		' changing those fragments changes both statements.
		sql = Queries.SqlQueryText.InsertInto() + tableName + Queries.SqlQueryText.ColumnListOpen()
		sql &= Queries.SqlQueryText.IdColumn()
		sql &= Queries.SqlQueryText.ZokuNoColumn()
		sql &= Queries.SqlQueryText.LayNameColumn()
		sql &= Queries.SqlQueryText.LayLineKindColumn()
		sql &= Queries.SqlQueryText.LayColorNoColumn()
		sql &= Queries.SqlQueryText.ValuesOpen()
		sql &= Queries.SqlQueryText.IdValue()
		sql &= Queries.SqlQueryText.ZokuNoValue()
		sql &= Queries.SqlQueryText.LayNameValue()
		sql &= Queries.SqlQueryText.LayLineKindValue()
		sql &= Queries.SqlQueryText.LayColorNoValue()

		Try
			' Rows are written in array order starting at 1, and each one uses the same statement
			' text with fresh parameters.
			For i As Integer = 1 To UBound(data)

				_command.Parameters.Clear()
				_command.Parameters.Add(Queries.SqlQueryText.IdParam(), DbType.Int32).Value = dataId
				' ZokuNo is the loop index. With UBound 2, the two rows get ZokuNo 1 and 2,
				' whatever the elements contain.
				_command.Parameters.Add(Queries.SqlQueryText.ZokuNoParam(), DbType.Int32).Value = i
				_command.Parameters.Add(Queries.SqlQueryText.LayNameParam(), DbType.String).Value = data(i).LayName
				_command.Parameters.Add(Queries.SqlQueryText.LayLineKindParam(), DbType.Int32).Value = data(i).LayLineKind
				_command.Parameters.Add(Queries.SqlQueryText.LayColorNoParam(), DbType.Int32).Value = data(i).LayColorNo

				_command.CommandText = sql

				' The positive row count becomes 0. A throw stops the loop, and earlier attribute
				' rows are not removed here.
				result = _command.ExecuteNonQuery()
				If result > 0 Then result = 0

			Next i

		Catch ex As SQLiteException
			result = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			result = 10000
		End Try

		Return result

	End Function


	''' <summary>
	''' Inserts a single row holding the three Double values LineHoso, LineRegular and LineFuto for
	''' dataId, using the same return codes as the other save methods.
	''' </summary>
	Private Function SaveLineKind(ByVal dataId As Integer, ByVal data As FileFormat.ScadLineKindxStructure, ByVal useTableA As Boolean) As Integer


		Dim result As Integer = 0
		Dim tableName As String = ""
		Dim sql As String = ""

		' A Nothing object writes no row and returns 0, the same code as a successful insert.
		If data Is Nothing = True Then
			'データなし
			Return result
		End If

		If useTableA = True Then
			tableName = Queries.SqlQueryText.LineKindTableA()
		Else
			tableName = Queries.SqlQueryText.LineKindTableB()
		End If
		' Four columns, the id and three line values, are paired in order with four value
		' placeholders.
		sql = Queries.SqlQueryText.InsertInto() + tableName + Queries.SqlQueryText.ColumnListOpen()
		sql &= Queries.SqlQueryText.IdColumn()
		sql &= Queries.SqlQueryText.LineHosoColumn()
		sql &= Queries.SqlQueryText.LineRegularColumn()
		sql &= Queries.SqlQueryText.LineFutoColumn()
		sql &= Queries.SqlQueryText.ValuesOpen()
		sql &= Queries.SqlQueryText.IdValue()
		sql &= Queries.SqlQueryText.LineHosoValue()
		sql &= Queries.SqlQueryText.LineRegularValue()
		sql &= Queries.SqlQueryText.LineFutoValue()

		Try
			' Parameters are cleared first because _command still holds whatever the previous save
			' method bound.
			_command.Parameters.Clear()
			_command.Parameters.Add(Queries.SqlQueryText.IdParam(), DbType.Int32).Value = dataId
			_command.Parameters.Add(Queries.SqlQueryText.LineHosoParam(), DbType.Double).Value = data.LineHoso
			_command.Parameters.Add(Queries.SqlQueryText.LineRegularParam(), DbType.Double).Value = data.LineRegular
			_command.Parameters.Add(Queries.SqlQueryText.LineFutoParam(), DbType.Double).Value = data.LineFuto

			_command.CommandText = sql

			' The insert affects at most one row, and that count becomes 0 before the method
			' returns.
			result = _command.ExecuteNonQuery()
			If result > 0 Then result = 0
		Catch ex As SQLiteException
			result = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			result = 10000
		End Try

		Return result

	End Function


	''' <summary>
	''' Inserts one row per edit element. EditNo comes from the array position, and Bunrui,
	''' FileTitle, IndexNo and ValueText come from the element itself.
	''' </summary>
	Private Function SaveDrawingEdits(ByVal dataId As Integer, ByVal data() As FileFormat.ScadSakuzuEditxStructure, ByVal useTableA As Boolean) As Integer


		Dim result As Integer = 0
		Dim tableName As String = ""
		Dim sql As String = ""

		' Nothing or an array whose only slot is 0 counts as no edits, and the method returns 0.
		If data Is Nothing = True Then Return result
		If UBound(data) = 0 Then Return result

		If useTableA = True Then
			tableName = Queries.SqlQueryText.SakuzuEditTableA()
		Else
			tableName = Queries.SqlQueryText.SakuzuEditTableB()
		End If
		' The statement has six columns; each needs its Column, Value and Param entry kept in
		' step.
		sql = Queries.SqlQueryText.InsertInto() + tableName + Queries.SqlQueryText.ColumnListOpen()
		sql &= Queries.SqlQueryText.IdColumn()
		sql &= Queries.SqlQueryText.EditNoColumn()
		sql &= Queries.SqlQueryText.BunruiColumn()
		sql &= Queries.SqlQueryText.FileTitleColumn()
		sql &= Queries.SqlQueryText.IndexNoColumn()
		sql &= Queries.SqlQueryText.ValueTextColumn()
		sql &= Queries.SqlQueryText.ValuesOpen()
		sql &= Queries.SqlQueryText.IdValue()
		sql &= Queries.SqlQueryText.EditNoValue()
		sql &= Queries.SqlQueryText.BunruiValue()
		sql &= Queries.SqlQueryText.FileTitleValue()
		sql &= Queries.SqlQueryText.IndexNoValue()
		sql &= Queries.SqlQueryText.ValueTextValue()

		Try
			' Starts at 1 like the other array savers, so data(0) is never stored.
			For i As Integer = 1 To UBound(data)

				_command.Parameters.Clear()
				_command.Parameters.Add(Queries.SqlQueryText.IdParam(), DbType.Int32).Value = dataId
				' EditNo is the loop position, while IndexNo on the next lines is read from the
				' element. The two numbers are stored separately and need not match.
				_command.Parameters.Add(Queries.SqlQueryText.EditNoParam(), DbType.Int32).Value = i
				_command.Parameters.Add(Queries.SqlQueryText.BunruiParam(), DbType.String).Value = data(i).Bunrui
				_command.Parameters.Add(Queries.SqlQueryText.FileTitleParam(), DbType.String).Value = data(i).FileTitle
				_command.Parameters.Add(Queries.SqlQueryText.IndexNoParam(), DbType.Int32).Value = data(i).IndexNo
				_command.Parameters.Add(Queries.SqlQueryText.ValueTextParam(), DbType.String).Value = data(i).ValueText

				_command.CommandText = sql

				' Each successful insert leaves result at 0. After the loop, result reflects only
				' the last row, because earlier rows either succeeded or already ended the loop
				' through the catch.
				result = _command.ExecuteNonQuery()
				If result > 0 Then result = 0

			Next i

		Catch ex As SQLiteException
			' The SQLite error code is returned as is, and rows inserted before the failing
			' element stay in the table.
			result = ex.ErrorCode
		Catch ex As Exception
			_lastErrorMessage = ex.Message
			' Any other exception sets _lastErrorMessage and returns 10000, the same convention as
			' every other save method here.
			result = 10000
		End Try

		Return result

	End Function

#End Region


End Class
