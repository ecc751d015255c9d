' Reads drawing setup records from SQLite into structures the caller passes by reference: shape
' dimensions, a text style, and rotation data with its list of angle ranges. Each loader picks one
' of two table names by its useAltTable flag, builds the query text from fragment constants, the
' table name and the numeric id, runs it on the shared _command, and copies each non-null column
' into the target by column name. All loaders return 0 on success, 10000 when no row was read or a
' non-SQLite error occurred, and the SQLite error code otherwise. LoadRotation reads its header
' row first and then hands the same id and flag to LoadRotationAreas, which fills a 1-based array
' of start and end angles.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Fills the caller's shape structure in place from the first row matching tableId. The Fuse,
    ''' Axis, FuseColumn and JikuDetail groups each take Yoko and Tate pairs. Fields whose column is
    ''' absent or null keep whatever value the caller already had.
    ''' </summary>
    Private Function LoadShapeDimensions(ByVal tableId As Integer,
                        ByRef shape As ScadDwMichixStructure,
                        Optional ByVal useAltTable As Boolean = False) As Integer

        ' Zero means success and stays unless no row is found or an exception is caught.
        Dim result As Integer = 0

        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""
        Dim reader As SQLiteDataReader = Nothing
        Dim found As Boolean = False

        ' The flag only switches the table name; the query shape and the column mapping are the
        ' same for both tables.
        If useAltTable Then
            tableName = ab.SqlQueryText.µш
        Else
            tableName = ab.SqlQueryText.µщ
        End If

        ' The id goes into the query as literal text, so tableId 7 becomes the characters "7"
        ' after the where fragment.
        whereClause = ab.SqlQueryText.fse & CStr(tableId)
        sql = ab.SqlQueryText.fsf & tableName & whereClause

        Try
            ' _command is shared by every loader in the class, so its CommandText is overwritten
            ' on each call.
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' Only the first row is consumed; any further matching rows are ignored.
            reader.Read()

            If reader.HasRows = True Then
                For columnIndex As Integer = 0 To reader.FieldCount - 1
                    ' Null columns are skipped rather than converted, which leaves the existing
                    ' field value in place.
                    If reader.IsDBNull(columnIndex) = False Then
                        ' Matching on the column name means the column order returned by the query
                        ' does not matter, and columns with no Case are ignored.
                        Select Case reader.GetName(columnIndex)
                            Case ab.SqlQueryText.fsg
                                ' With Option Strict Off, CType converts the boxed value at run
                                ' time; a value that cannot be converted throws, reaching the
                                ' general Catch after earlier columns have already been written.
                                shape.TableId = CType(reader(ab.SqlQueryText.fsg), Integer)
                            Case ab.SqlQueryText.gcq
                                shape.Fuse.F.Yoko = CType(reader(ab.SqlQueryText.gcq), Double)
                            Case ab.SqlQueryText.gcr
                                shape.Fuse.F.Tate = CType(reader(ab.SqlQueryText.gcr), Double)
                            Case ab.SqlQueryText.gcs
                                shape.Fuse.C.Yoko = CType(reader(ab.SqlQueryText.gcs), Double)
                            Case ab.SqlQueryText.gct
                                shape.Fuse.C.Tate = CType(reader(ab.SqlQueryText.gct), Double)
                            Case ab.SqlQueryText.gcu
                                shape.Fuse.GX.Yoko = CType(reader(ab.SqlQueryText.gcu), Double)
                            Case ab.SqlQueryText.gcv
                                shape.Fuse.GX.Tate = CType(reader(ab.SqlQueryText.gcv), Double)
                            Case ab.SqlQueryText.gcw
                                shape.Fuse.GY.Yoko = CType(reader(ab.SqlQueryText.gcw), Double)
                            Case ab.SqlQueryText.gcx
                                shape.Fuse.GY.Tate = CType(reader(ab.SqlQueryText.gcx), Double)
                            Case ab.SqlQueryText.gcy
                                shape.Fuse.WX.Yoko = CType(reader(ab.SqlQueryText.gcy), Double)
                            Case ab.SqlQueryText.gcz
                                shape.Fuse.WX.Tate = CType(reader(ab.SqlQueryText.gcz), Double)
                            Case ab.SqlQueryText.gda
                                shape.Fuse.WY.Yoko = CType(reader(ab.SqlQueryText.gda), Double)
                            Case ab.SqlQueryText.gdb
                                shape.Fuse.WY.Tate = CType(reader(ab.SqlQueryText.gdb), Double)
                            Case ab.SqlQueryText.gdc
                                shape.Axis.F.Yoko = CType(reader(ab.SqlQueryText.gdc), Double)
                            Case ab.SqlQueryText.gdd
                                shape.Axis.F.Tate = CType(reader(ab.SqlQueryText.gdd), Double)
                            Case ab.SqlQueryText.gde
                                shape.Axis.C.Yoko = CType(reader(ab.SqlQueryText.gde), Double)
                            Case ab.SqlQueryText.gdf
                                shape.Axis.C.Tate = CType(reader(ab.SqlQueryText.gdf), Double)
                            Case ab.SqlQueryText.gdg
                                shape.Axis.G.Yoko = CType(reader(ab.SqlQueryText.gdg), Double)
                            Case ab.SqlQueryText.gdh
                                shape.Axis.G.Tate = CType(reader(ab.SqlQueryText.gdh), Double)
                            Case ab.SqlQueryText.gdi
                                shape.Axis.W.Yoko = CType(reader(ab.SqlQueryText.gdi), Double)
                            Case ab.SqlQueryText.gdj
                                shape.Axis.W.Tate = CType(reader(ab.SqlQueryText.gdj), Double)
                            Case ab.SqlQueryText.gdk
                                shape.FuseColumn.C.Yoko = CType(reader(ab.SqlQueryText.gdk), Double)
                            Case ab.SqlQueryText.gdl
                                shape.FuseColumn.C.Tate = CType(reader(ab.SqlQueryText.gdl), Double)
                            Case ab.SqlQueryText.gdm
                                shape.JikuDetail.F.Yoko = CType(reader(ab.SqlQueryText.gdm), Double)
                            Case ab.SqlQueryText.gdn
                                shape.JikuDetail.F.Tate = CType(reader(ab.SqlQueryText.gdn), Double)
                            Case ab.SqlQueryText.gdo
                                shape.JikuDetail.C.Yoko = CType(reader(ab.SqlQueryText.gdo), Double)
                            Case ab.SqlQueryText.gdp
                                shape.JikuDetail.C.Tate = CType(reader(ab.SqlQueryText.gdp), Double)
                            Case ab.SqlQueryText.gdq
                                shape.JikuDetail.G.Yoko = CType(reader(ab.SqlQueryText.gdq), Double)
                            Case ab.SqlQueryText.gdr
                                shape.JikuDetail.G.Tate = CType(reader(ab.SqlQueryText.gdr), Double)
                            Case ab.SqlQueryText.gds
                                shape.JikuDetail.W.Yoko = CType(reader(ab.SqlQueryText.gds), Double)
                            Case ab.SqlQueryText.gdt
                                shape.JikuDetail.W.Tate = CType(reader(ab.SqlQueryText.gdt), Double)
                        End Select
                    End If
                Next columnIndex

                found = True  'Recordｶ1ﾒ²ﾄﾞ以上あり
            End If

            ' This closes the reader on the normal path; the Finally block closes it when an
            ' exception skips this line.
            reader.Close()

            ' A missing row is reported as 10000 without an exception, so _lastErrorMessage is not
            ' updated in this case.
            If found = False Then
                result = 10000
            End If

        Catch ex As SQLiteException
            ' The SQLite error code is returned unchanged and no message is stored, so callers can
            ' tell database errors apart from 10000.
            result = ex.ErrorCode
        Catch ex As Exception
            ' Only non-SQLite exceptions leave their text here for callers to read.
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Loads a text style record the same way as LoadShapeDimensions, mixing string fields (mark
    ''' and font name), double sizes, and integer style flags.
    ''' </summary>
    Private Function LoadTextStyle(ByVal tableId As Integer,
                        ByRef slit As ScadDwMsltxStructure,
                        Optional ByVal useAltTable As Boolean = False) As Integer

        Dim result As Integer = 0

        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""
        Dim reader As SQLiteDataReader = Nothing
        Dim found As Boolean = False

        ' This flag selects from a table pair different from the shape and rotation loaders.
        If useAltTable Then
            tableName = ab.SqlQueryText.µб
        Else
            tableName = ab.SqlQueryText.µв
        End If

        whereClause = ab.SqlQueryText.fse & CStr(tableId)
        sql = ab.SqlQueryText.fsf & tableName & whereClause

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            reader.Read()

            If reader.HasRows = True Then
                For columnIndex As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(columnIndex) = False Then
                        Select Case reader.GetName(columnIndex)
                            Case ab.SqlQueryText.fsg
                                slit.TableId = CType(reader(ab.SqlQueryText.fsg), Integer)
                            Case ab.SqlQueryText.gcj
                                ' String columns are converted with CType as well; a numeric
                                ' column value would be turned into its text form.
                                slit.SlitMark = CType(reader(ab.SqlQueryText.gcj), String)
                            Case ab.SqlQueryText.gck
                                slit.SizeTate = CType(reader(ab.SqlQueryText.gck), Double)
                            Case ab.SqlQueryText.gcl
                                slit.SizeHi = CType(reader(ab.SqlQueryText.gcl), Double)
                            Case ab.SqlQueryText.gcm
                                slit.FontName = CType(reader(ab.SqlQueryText.gcm), String)
                            Case ab.SqlQueryText.gcn
                                slit.Style = CType(reader(ab.SqlQueryText.gcn), Integer)
                            Case ab.SqlQueryText.gco
                                slit.UnderLine = CType(reader(ab.SqlQueryText.gco), Integer)
                            Case ab.SqlQueryText.gcp
                                slit.Strikethrough = CType(reader(ab.SqlQueryText.gcp), Integer)
                        End Select
                    End If
                Next columnIndex

                found = True  'Recordｶ1ﾒ²ﾄﾞ以上あり
            End If

            reader.Close()

            If found = False Then
                result = 10000
            End If

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Reads the rotation header (on/off value and record number) and, only when a row was found,
    ''' also loads its angle areas, so one return code covers both steps.
    ''' </summary>
    Private Function LoadRotation(ByVal tableId As Integer,
                        ByRef rotation As ScadDwMrotxStructure,
                        Optional ByVal useAltTable As Boolean = False) As Integer

        Dim result As Integer = 0

        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""
        Dim reader As SQLiteDataReader = Nothing
        Dim found As Boolean = False

        If useAltTable Then
            tableName = ab.SqlQueryText.µЩ
        Else
            tableName = ab.SqlQueryText.µЪ
        End If

        whereClause = ab.SqlQueryText.fse & CStr(tableId)
        sql = ab.SqlQueryText.fsf & tableName & whereClause

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            reader.Read()

            ' The header fields must be filled before the area load below, because that load is
            ' keyed by rotation.TableId.
            If reader.HasRows = True Then
                For columnIndex As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(columnIndex) = False Then
                        Select Case reader.GetName(columnIndex)
                            Case ab.SqlQueryText.fsg
                                rotation.TableId = CType(reader(ab.SqlQueryText.fsg), Integer)
                            Case ab.SqlQueryText.gch
                                rotation.RotOnOff = CType(reader(ab.SqlQueryText.gch), Integer)
                            Case ab.SqlQueryText.gci
                                rotation.RecNum = CType(reader(ab.SqlQueryText.gci), Integer)
                        End Select
                    End If
                Next columnIndex

                found = True  'Recordｶ1ﾒ²ﾄﾞ以上あり
            End If

            ' The reader is closed before LoadRotationAreas runs, because that method reuses the
            ' same _command for its own queries.
            reader.Close()

            If found = False Then
                result = 10000
            Else
                ' The area lookup uses the TableId read from the row, or the caller's previous
                ' value if that column was null, and passes on the same flag so both tables come
                ' from the same set. Its return code becomes this method's result.
                result = LoadRotationAreas(rotation.TableId, rotation.RotArea, useAltTable)
            End If

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Replaces the caller's array with one sized from a record count and fills start and end
    ''' angles row by row. Element 0 is never filled; data rows occupy indexes 1 and up.
    ''' </summary>
    Private Function LoadRotationAreas(ByVal tableId As Integer,
                        ByRef areas() As ScadDwMrotAreaxStructure,
                        Optional ByVal useAltTable As Boolean = False) As Integer

        Dim result As Integer = 0

        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""

        If useAltTable Then
            tableName = ab.SqlQueryText.µС
        Else
            tableName = ab.SqlQueryText.µТ
        End If

        whereClause = ab.SqlQueryText.fse & CStr(tableId)
        sql = ab.SqlQueryText.fsf & tableName & whereClause

        ' The rows are counted first with the same table and where clause so the array can be
        ' sized before reading.
        Dim recordCount As Integer = GetRecordNumber(tableName, whereClause)
        If recordCount < 1 Then
            ' No matching rows gives a one-element array and success, unlike the header loaders,
            ' which treat a missing row as 10000.
            ReDim areas(0)
            Return 0
        End If

        ' ReDim takes the upper bound, so a count of 3 gives indexes 0 to 3, and indexes 1 to 3
        ' each get a new structure.
        ReDim areas(recordCount)
        For index As Integer = 1 To recordCount
            areas(index) = New ScadDwMrotAreaxStructure
        Next index

        Dim reader As SQLiteDataReader = Nothing

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' The counter is reset and reused as the write index, so it now counts rows actually
            ' read rather than rows expected.
            recordCount = 0
            Do
                reader.Read()

                If reader.HasRows = False Then
                    Exit Do  'Recordがなくなるまで処理ﾙｰﾌﾟ
                End If

                ' Incrementing before writing puts the first row at index 1, matching the 1-based
                ' layout set up above.
                recordCount += 1

                For columnIndex As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(columnIndex) = False Then
                        Dim columnName As String = reader.GetName(columnIndex)
                        ' angle is only a holding value for the converted column before it is
                        ' stored in the current element.
                        Dim angle As Double

                        Select Case columnName
                            Case ab.SqlQueryText.gcf
                                angle = CType(reader(ab.SqlQueryText.gcf), Double)
                                areas(recordCount).StartAngle = angle
                            Case ab.SqlQueryText.gcg
                                angle = CType(reader(ab.SqlQueryText.gcg), Double)
                                areas(recordCount).EndAngle = angle
                        End Select
                    End If
                Next columnIndex
            Loop

            reader.Close()

            ' When rows were expected but none were read, the call counts as a failed read even
            ' though the array has already been resized.
            If recordCount = 0 Then
                result = 10000  'ﾚｺｰﾄﾞ読込失敗
            End If

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000  'ﾚｺｰﾄﾞ読込失敗
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return result

    End Function

End Class
