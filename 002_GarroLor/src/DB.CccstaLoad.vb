' Loads the rows of a SQLite query into a 1-based array of CCCSTAxStructure records, one record
' per row. Each column name is matched against the constant names in ab.SqlQueryText, and the
' value is copied into the matching field or nested field. ReadStructures sizes the array before
' reading: from GetRecordNumber when the query is the standard CCCSTAx text plus the filter, or to
' a single slot otherwise. It then walks the reader and fills slots 1, 2, 3 and so on. The method
' shares the class's _command, AutoAccess, _succeeded and _lastErrorMessage state, and opens and
' closes the connection itself only when AutoAccess is True. Option Strict is off, which lets
' several columns be assigned straight from the reader's Object values, with conversion done at
' run time.
Option Strict Off
Imports System.Data.SQLite
Imports InfoDensity.RCInfo
Imports SCLibrary.FileFormat
Imports SCLibrary.FileFormat.CalcOption
Imports SCLibrary.JisSteelDB
Imports SCLibrary.SectionPropety
Imports SCLibrary.SteelSectionParam
Partial Public Class DB
    ''' <summary>
    ''' Returns 0 when at least one row was read, the SQLite error code when the provider throws a
    ''' SQLiteException, and 10000 when no row came back or any other exception occurred. aCCST is
    ''' replaced on every call, so any array the caller passed in is discarded. Element 0 is never
    ''' filled, and code reading the result should start at index 1. aFilter is used to recognise
    ''' the standard query and is also compared with NoKaiFilter to decide whether the Bkai and Tkai
    ''' columns are read.
    ''' </summary>
    Private Function ReadStructures(ByVal aFilter As String, ByVal sqlstr As String, ByRef aCCST() As CCCSTAxStructure) As Integer
        Dim i As Integer
        Dim ErrorNum As Integer = 0
        ' Resets the output to a one-element array before anything else, so an early return leaves
        ' the caller with only the empty slot 0 instead of data from a previous call.
        ReDim aCCST(0)
        ' With AutoAccess on, the method opens and closes the connection around its own work. With
        ' it off, the connection must already be open, because _command is executed here without
        ' opening anything.
        If AutoAccess = True Then
            Open()
        End If
        Dim FieldCount As Integer
        Dim DataReader As SQLiteDataReader = Nothing
        ' Only an exact match of the standard CCCSTAx query text followed by this filter is sized
        ' from a record count. Any other SQL text falls to the Else branch and gets room for one
        ' row.
        If sqlstr = ab.SqlQueryText.CCCSTAx + aFilter Then
            ' The count is taken over the same filter, with an empty second argument. For example,
            ' a count of 3 makes aCCST(0 To 3), with slots 1 to 3 ready for rows 1 to 3.
            Dim theCount As Integer = GetRecordNumber(aFilter, "")
            If theCount < 1 Then
                If AutoAccess = True Then
                    Close()
                End If
                ' False converts to 0 in an Integer function with Option Strict off. An empty
                ' count here therefore returns the same value as a successful read, without
                ' running the query and without touching _succeeded.
                Return False
            End If
            ' Slot 0 is left unused so that row n of the reader lands in aCCST(n). Each used slot
            ' gets a new CCCSTAxStructure before reading, so columns that are null or absent keep
            ' that new record's default values.
            ReDim aCCST(theCount)
            For i = 1 To theCount
                aCCST(i) = New CCCSTAxStructure
            Next
        Else
            ' Any other query is read into exactly one slot, aCCST(1), and the row counter below
            ' indexes straight into this array.
            ReDim aCCST(1)
            aCCST(1) = New CCCSTAxStructure
        End If
        Try
            ' The shared _command is reused with the caller's SQL text, which is run as given;
            ' aFilter is not added to it here.
            _command.CommandText = sqlstr
            DataReader = _command.ExecuteReader
            ' FieldCount counts rows, not columns. It is the 1-based array slot for the row being
            ' read and ends one past the last row filled.
            FieldCount = 1
            Do
                ' Each pass advances the reader by one row and fills aCCST(FieldCount) from it.
                ' The loop ends through the HasRows test that follows.
                DataReader.Read()
                If Not DataReader.HasRows Then
                    Exit Do
                End If
                ' Columns are visited by position, but each value is then fetched again by its
                ' name. A column whose name matches no constant below is skipped without error.
                For i = 0 To DataReader.FieldCount - 1
                    ' Null columns are skipped, which leaves the field at its starting value.
                    ' CInt, CDbl and CStr would otherwise be handed DBNull, which they reject.
                    If Not DataReader.IsDBNull(i) Then
                        ' The constants in ab.SqlQueryText must match the column names the query
                        ' returns, or the value is ignored.
                        Select Case DataReader.GetName(i)
                            Case ab.SqlQueryText.CmBkAi
                                ' When the filter equals NoKaiFilter, the Bkai and Tkai columns
                                ' are ignored even if present, so those fields keep their
                                ' defaults.
                                If aFilter <> ab.SqlQueryText.NoKaiFilter Then
                                    ' Assigned straight from the Object value with no explicit
                                    ' conversion, so the run-time conversion depends on the
                                    ' declared type of Bkai. The same holds for Tkai, TypeRC and
                                    ' the unconverted FKEI, HKEI and KEI assignments below.
                                    aCCST(FieldCount).Bkai = DataReader.Item(ab.SqlQueryText.CmBkAi)
                                End If
                            Case ab.SqlQueryText.CmTkAi
                                If aFilter <> ab.SqlQueryText.NoKaiFilter Then
                                    aCCST(FieldCount).Tkai = DataReader.Item(ab.SqlQueryText.CmTkAi)
                                End If
                            Case ab.SqlQueryText.Fugou
                                ' Each explicit CStr, CInt or CDbl conversion throws on a value it
                                ' cannot convert. That ends the whole read in the general
                                ' Exception handler with 10000 and leaves the current row only
                                ' partly filled.
                                aCCST(FieldCount).Fugo = CStr(DataReader.Item(ab.SqlQueryText.Fugou))
                            Case ab.SqlQueryText.ST1
                                ' CInt rounds a fractional stored value to the nearest whole
                                ' number, with halves going to the even neighbour, so 2.5 becomes
                                ' 2 and 3.5 becomes 4. The same applies to every CInt field below.
                                aCCST(FieldCount).ST = CInt(DataReader.Item(ab.SqlQueryText.ST1))
                            Case ab.SqlQueryText.GroupName
                                aCCST(FieldCount).KEIJYO = CStr(DataReader.Item(ab.SqlQueryText.GroupName))
                            Case ab.SqlQueryText.XPitch
                                aCCST(FieldCount).DX = CDbl(DataReader.Item(ab.SqlQueryText.XPitch))
                            Case ab.SqlQueryText.YPitch
                                aCCST(FieldCount).DY = CDbl(DataReader.Item(ab.SqlQueryText.YPitch))
                            Case ab.SqlQueryText.TypeRC
                                aCCST(FieldCount).TypeRC = DataReader.Item(ab.SqlQueryText.TypeRC)
                            Case ab.SqlQueryText.TKFuk
                                ' TKIN, BKIN, TSIN and BSIN are nested members of each record, and
                                ' the column constant chooses the member. For example, TKFuk
                                ' writes TKIN.FKEI while BKFuk writes BKIN.FKEI.
                                aCCST(FieldCount).TKIN.FKEI = DataReader.Item(ab.SqlQueryText.TKFuk)
                            Case ab.SqlQueryText.TKHnk
                                aCCST(FieldCount).TKIN.HKEI = DataReader.Item(ab.SqlQueryText.TKHnk)
                            Case ab.SqlQueryText.TKx1f
                                aCCST(FieldCount).TKIN.x1futo = CInt(DataReader.Item(ab.SqlQueryText.TKx1f))
                            Case ab.SqlQueryText.TKx1H
                                aCCST(FieldCount).TKIN.x1hoso = CInt(DataReader.Item(ab.SqlQueryText.TKx1H))
                            Case ab.SqlQueryText.TKx2f
                                aCCST(FieldCount).TKIN.x2futo = CInt(DataReader.Item(ab.SqlQueryText.TKx2f))
                            Case ab.SqlQueryText.TKx2H
                                aCCST(FieldCount).TKIN.x2hoso = CInt(DataReader.Item(ab.SqlQueryText.TKx2H))
                            Case ab.SqlQueryText.TKy1f
                                aCCST(FieldCount).TKIN.y1futo = CInt(DataReader.Item(ab.SqlQueryText.TKy1f))
                            Case ab.SqlQueryText.TKy1H
                                aCCST(FieldCount).TKIN.y1hoso = CInt(DataReader.Item(ab.SqlQueryText.TKy1H))
                            Case ab.SqlQueryText.TKy2f
                                aCCST(FieldCount).TKIN.y2futo = CInt(DataReader.Item(ab.SqlQueryText.TKy2f))
                            Case ab.SqlQueryText.TKy2H
                                aCCST(FieldCount).TKIN.y2hoso = CInt(DataReader.Item(ab.SqlQueryText.TKy2H))
                            Case ab.SqlQueryText.BKFuk
                                aCCST(FieldCount).BKIN.FKEI = DataReader.Item(ab.SqlQueryText.BKFuk)
                            Case ab.SqlQueryText.BKHnk
                                aCCST(FieldCount).BKIN.HKEI = DataReader.Item(ab.SqlQueryText.BKHnk)
                            Case ab.SqlQueryText.BKx1f
                                aCCST(FieldCount).BKIN.x1futo = CInt(DataReader.Item(ab.SqlQueryText.BKx1f))
                            Case ab.SqlQueryText.BKx1H
                                aCCST(FieldCount).BKIN.x1hoso = CInt(DataReader.Item(ab.SqlQueryText.BKx1H))
                            Case ab.SqlQueryText.BKx2f
                                aCCST(FieldCount).BKIN.x2futo = CInt(DataReader.Item(ab.SqlQueryText.BKx2f))
                            Case ab.SqlQueryText.BKx2H
                                aCCST(FieldCount).BKIN.x2hoso = CInt(DataReader.Item(ab.SqlQueryText.BKx2H))
                            Case ab.SqlQueryText.BKy1f
                                aCCST(FieldCount).BKIN.y1futo = CInt(DataReader.Item(ab.SqlQueryText.BKy1f))
                            Case ab.SqlQueryText.BKy1H
                                aCCST(FieldCount).BKIN.y1hoso = CInt(DataReader.Item(ab.SqlQueryText.BKy1H))
                            Case ab.SqlQueryText.BKy2f
                                aCCST(FieldCount).BKIN.y2futo = CInt(DataReader.Item(ab.SqlQueryText.BKy2f))
                            Case ab.SqlQueryText.BKy2H
                                aCCST(FieldCount).BKIN.y2hoso = CInt(DataReader.Item(ab.SqlQueryText.BKy2H))
                            Case ab.SqlQueryText.THkei
                                ' Columns for THOOP and BHOOP fill the same five fields in each:
                                ' KEI unconverted, XNUM and YNUM as integers, TYPS as a string and
                                ' PIT as Double.
                                aCCST(FieldCount).THOOP.KEI = DataReader.Item(ab.SqlQueryText.THkei)
                            Case ab.SqlQueryText.THxN
                                aCCST(FieldCount).THOOP.XNUM = CInt(DataReader.Item(ab.SqlQueryText.THxN))
                            Case ab.SqlQueryText.THyN
                                aCCST(FieldCount).THOOP.YNUM = CInt(DataReader.Item(ab.SqlQueryText.THyN))
                            Case ab.SqlQueryText.THtypes
                                aCCST(FieldCount).THOOP.TYPS = CStr(DataReader.Item(ab.SqlQueryText.THtypes))
                            Case ab.SqlQueryText.THpit
                                aCCST(FieldCount).THOOP.PIT = CDbl(DataReader.Item(ab.SqlQueryText.THpit))
                            Case ab.SqlQueryText.BHkei
                                aCCST(FieldCount).BHOOP.KEI = DataReader.Item(ab.SqlQueryText.BHkei)
                            Case ab.SqlQueryText.BHxN
                                aCCST(FieldCount).BHOOP.XNUM = CInt(DataReader.Item(ab.SqlQueryText.BHxN))
                            Case ab.SqlQueryText.BHyN
                                aCCST(FieldCount).BHOOP.YNUM = CInt(DataReader.Item(ab.SqlQueryText.BHyN))
                            Case ab.SqlQueryText.BHtypes
                                aCCST(FieldCount).BHOOP.TYPS = CStr(DataReader.Item(ab.SqlQueryText.BHtypes))
                            Case ab.SqlQueryText.BHpit
                                aCCST(FieldCount).BHOOP.PIT = CDbl(DataReader.Item(ab.SqlQueryText.BHpit))
                            Case ab.SqlQueryText.TSFuk
                                aCCST(FieldCount).TSIN.FKEI = DataReader.Item(ab.SqlQueryText.TSFuk)
                            Case ab.SqlQueryText.TSHnk
                                aCCST(FieldCount).TSIN.HKEI = DataReader.Item(ab.SqlQueryText.TSHnk)
                            Case ab.SqlQueryText.TSxf
                                aCCST(FieldCount).TSIN.xfuto = CInt(DataReader.Item(ab.SqlQueryText.TSxf))
                            Case ab.SqlQueryText.TSxH
                                aCCST(FieldCount).TSIN.xhoso = CInt(DataReader.Item(ab.SqlQueryText.TSxH))
                            Case ab.SqlQueryText.TSyf
                                aCCST(FieldCount).TSIN.yfuto = CInt(DataReader.Item(ab.SqlQueryText.TSyf))
                            Case ab.SqlQueryText.TSyH
                                aCCST(FieldCount).TSIN.yhoso = CInt(DataReader.Item(ab.SqlQueryText.TSyH))
                            Case ab.SqlQueryText.TSSKX
                                aCCST(FieldCount).TSIN.Dsx = CDbl(DataReader.Item(ab.SqlQueryText.TSSKX))
                            Case ab.SqlQueryText.TSSKY
                                aCCST(FieldCount).TSIN.Dsy = CDbl(DataReader.Item(ab.SqlQueryText.TSSKY))
                            Case ab.SqlQueryText.BSFuk
                                aCCST(FieldCount).BSIN.FKEI = DataReader.Item(ab.SqlQueryText.BSFuk)
                            Case ab.SqlQueryText.BSHnk
                                aCCST(FieldCount).BSIN.HKEI = DataReader.Item(ab.SqlQueryText.BSHnk)
                            Case ab.SqlQueryText.BSxf
                                aCCST(FieldCount).BSIN.xfuto = CInt(DataReader.Item(ab.SqlQueryText.BSxf))
                            Case ab.SqlQueryText.BSxH
                                aCCST(FieldCount).BSIN.xhoso = CInt(DataReader.Item(ab.SqlQueryText.BSxH))
                            Case ab.SqlQueryText.BSyf
                                aCCST(FieldCount).BSIN.yfuto = CInt(DataReader.Item(ab.SqlQueryText.BSyf))
                            Case ab.SqlQueryText.BSyH
                                aCCST(FieldCount).BSIN.yhoso = CInt(DataReader.Item(ab.SqlQueryText.BSyH))
                            Case ab.SqlQueryText.BSSKX
                                aCCST(FieldCount).BSIN.Dsx = CDbl(DataReader.Item(ab.SqlQueryText.BSSKX))
                            Case ab.SqlQueryText.BSSKY
                                aCCST(FieldCount).BSIN.Dsy = CDbl(DataReader.Item(ab.SqlQueryText.BSSKY))
                            Case ab.SqlQueryText.THkisyukei
                                ' THABA and BHABA take only KEI and PIT. Here KEI goes through
                                ' CStr, unlike the unconverted KEI assignments of THOOP and BHOOP.
                                aCCST(FieldCount).THABA.KEI = CStr(DataReader.Item(ab.SqlQueryText.THkisyukei))
                            Case ab.SqlQueryText.THkisypit
                                aCCST(FieldCount).THABA.PIT = CDbl(DataReader.Item(ab.SqlQueryText.THkisypit))
                            Case ab.SqlQueryText.BHkisyukei
                                aCCST(FieldCount).BHABA.KEI = CStr(DataReader.Item(ab.SqlQueryText.BHkisyukei))
                            Case ab.SqlQueryText.BHkisypit
                                aCCST(FieldCount).BHABA.PIT = CDbl(DataReader.Item(ab.SqlQueryText.BHkisypit))
                            Case ab.SqlQueryText.TypeS
                                aCCST(FieldCount).TypeS = CStr(DataReader.Item(ab.SqlQueryText.TypeS))
                            Case ab.SqlQueryText.Tpat
                                aCCST(FieldCount).TPat = CStr(DataReader.Item(ab.SqlQueryText.Tpat))
                            Case ab.SqlQueryText.TCFT
                                aCCST(FieldCount).TCFT = CStr(DataReader.Item(ab.SqlQueryText.TCFT))
                            Case ab.SqlQueryText.Txke
                                ' TXShape, TYShape, BXShape and BYShape each receive the same
                                ' seven fields. KEI is unconverted, HH, BB, TW, TF and RR are
                                ' Double, and MM is an integer.
                                aCCST(FieldCount).TXShape.KEI = DataReader.Item(ab.SqlQueryText.Txke)
                            Case ab.SqlQueryText.TxH
                                aCCST(FieldCount).TXShape.HH = CDbl(DataReader.Item(ab.SqlQueryText.TxH))
                            Case ab.SqlQueryText.Txb
                                aCCST(FieldCount).TXShape.BB = CDbl(DataReader.Item(ab.SqlQueryText.Txb))
                            Case ab.SqlQueryText.TxtW
                                aCCST(FieldCount).TXShape.TW = CDbl(DataReader.Item(ab.SqlQueryText.TxtW))
                            Case ab.SqlQueryText.Txtf
                                aCCST(FieldCount).TXShape.TF = CDbl(DataReader.Item(ab.SqlQueryText.Txtf))
                            Case ab.SqlQueryText.TxR
                                aCCST(FieldCount).TXShape.RR = CDbl(DataReader.Item(ab.SqlQueryText.TxR))
                            Case ab.SqlQueryText.TxM
                                aCCST(FieldCount).TXShape.MM = CInt(DataReader.Item(ab.SqlQueryText.TxM))
                            Case ab.SqlQueryText.Tyke
                                aCCST(FieldCount).TYShape.KEI = DataReader.Item(ab.SqlQueryText.Tyke)
                            Case ab.SqlQueryText.TyH
                                aCCST(FieldCount).TYShape.HH = CDbl(DataReader.Item(ab.SqlQueryText.TyH))
                            Case ab.SqlQueryText.Tyb
                                aCCST(FieldCount).TYShape.BB = CDbl(DataReader.Item(ab.SqlQueryText.Tyb))
                            Case ab.SqlQueryText.TytW
                                aCCST(FieldCount).TYShape.TW = CDbl(DataReader.Item(ab.SqlQueryText.TytW))
                            Case ab.SqlQueryText.Tytf
                                aCCST(FieldCount).TYShape.TF = CDbl(DataReader.Item(ab.SqlQueryText.Tytf))
                            Case ab.SqlQueryText.TyR
                                aCCST(FieldCount).TYShape.RR = CDbl(DataReader.Item(ab.SqlQueryText.TyR))
                            Case ab.SqlQueryText.TyM
                                aCCST(FieldCount).TYShape.MM = CInt(DataReader.Item(ab.SqlQueryText.TyM))
                            Case ab.SqlQueryText.Bpat
                                aCCST(FieldCount).BPat = CStr(DataReader.Item(ab.SqlQueryText.Bpat))
                            Case ab.SqlQueryText.BCFT
                                aCCST(FieldCount).BCFT = CStr(DataReader.Item(ab.SqlQueryText.BCFT))
                            Case ab.SqlQueryText.Bxke
                                aCCST(FieldCount).BXShape.KEI = DataReader.Item(ab.SqlQueryText.Bxke)
                            Case ab.SqlQueryText.BxH
                                aCCST(FieldCount).BXShape.HH = CDbl(DataReader.Item(ab.SqlQueryText.BxH))
                            Case ab.SqlQueryText.Bxb
                                aCCST(FieldCount).BXShape.BB = CDbl(DataReader.Item(ab.SqlQueryText.Bxb))
                            Case ab.SqlQueryText.BxtW
                                aCCST(FieldCount).BXShape.TW = CDbl(DataReader.Item(ab.SqlQueryText.BxtW))
                            Case ab.SqlQueryText.Bxtf
                                aCCST(FieldCount).BXShape.TF = CDbl(DataReader.Item(ab.SqlQueryText.Bxtf))
                            Case ab.SqlQueryText.BxR
                                aCCST(FieldCount).BXShape.RR = CDbl(DataReader.Item(ab.SqlQueryText.BxR))
                            Case ab.SqlQueryText.BxM
                                aCCST(FieldCount).BXShape.MM = CInt(DataReader.Item(ab.SqlQueryText.BxM))
                            Case ab.SqlQueryText.Byke
                                aCCST(FieldCount).BYShape.KEI = DataReader.Item(ab.SqlQueryText.Byke)
                            Case ab.SqlQueryText.ByH
                                aCCST(FieldCount).BYShape.HH = CDbl(DataReader.Item(ab.SqlQueryText.ByH))
                            Case ab.SqlQueryText.Byb
                                aCCST(FieldCount).BYShape.BB = CDbl(DataReader.Item(ab.SqlQueryText.Byb))
                            Case ab.SqlQueryText.BytW
                                aCCST(FieldCount).BYShape.TW = CDbl(DataReader.Item(ab.SqlQueryText.BytW))
                            Case ab.SqlQueryText.Bytf
                                aCCST(FieldCount).BYShape.TF = CDbl(DataReader.Item(ab.SqlQueryText.Bytf))
                            Case ab.SqlQueryText.ByR
                                aCCST(FieldCount).BYShape.RR = CDbl(DataReader.Item(ab.SqlQueryText.ByR))
                            Case ab.SqlQueryText.ByM
                                aCCST(FieldCount).BYShape.MM = CInt(DataReader.Item(ab.SqlQueryText.ByM))
                            Case ab.SqlQueryText.TOSI
                                aCCST(FieldCount).TOSI = CStr(DataReader.Item(ab.SqlQueryText.TOSI))
                            Case ab.SqlQueryText.TKbrWX
                                ' TKbr and BKbr each take four Double values: WX, FX, WY and FY.
                                aCCST(FieldCount).TKbr.WX = CDbl(DataReader.Item(ab.SqlQueryText.TKbrWX))
                            Case ab.SqlQueryText.TKbrFX
                                aCCST(FieldCount).TKbr.FX = CDbl(DataReader.Item(ab.SqlQueryText.TKbrFX))
                            Case ab.SqlQueryText.TKbrWY
                                aCCST(FieldCount).TKbr.WY = CDbl(DataReader.Item(ab.SqlQueryText.TKbrWY))
                            Case ab.SqlQueryText.TKbrFY
                                aCCST(FieldCount).TKbr.FY = CDbl(DataReader.Item(ab.SqlQueryText.TKbrFY))
                            Case ab.SqlQueryText.BKbrWX
                                aCCST(FieldCount).BKbr.WX = CDbl(DataReader.Item(ab.SqlQueryText.BKbrWX))
                            Case ab.SqlQueryText.BKbrFX
                                aCCST(FieldCount).BKbr.FX = CDbl(DataReader.Item(ab.SqlQueryText.BKbrFX))
                            Case ab.SqlQueryText.BKbrWY
                                aCCST(FieldCount).BKbr.WY = CDbl(DataReader.Item(ab.SqlQueryText.BKbrWY))
                            Case ab.SqlQueryText.BKbrFY
                                aCCST(FieldCount).BKbr.FY = CDbl(DataReader.Item(ab.SqlQueryText.BKbrFY))
                            Case ab.SqlQueryText.ActiveFlag
                                ' ActiveFlag is read as an integer, so a fractional stored value
                                ' is rounded by CInt as described above.
                                aCCST(FieldCount).ActiveFlag = CInt(DataReader.Item(ab.SqlQueryText.ActiveFlag))
                            Case ab.SqlQueryText.TSiguHkei
                                ' TSiguHoop and BSiguHoop carry KEI as a string, XNUM and YNUM as
                                ' integers, PIT as Double and Mate as a string. The Mate cases use
                                ' the constants TsiguHMate and BsiguHMate exactly as they are
                                ' spelled.
                                aCCST(FieldCount).TSiguHoop.KEI = CStr(DataReader.Item(ab.SqlQueryText.TSiguHkei))
                            Case ab.SqlQueryText.TSiguHxN
                                aCCST(FieldCount).TSiguHoop.XNUM = CInt(DataReader.Item(ab.SqlQueryText.TSiguHxN))
                            Case ab.SqlQueryText.TSiguHyN
                                aCCST(FieldCount).TSiguHoop.YNUM = CInt(DataReader.Item(ab.SqlQueryText.TSiguHyN))
                            Case ab.SqlQueryText.TSiguHpit
                                aCCST(FieldCount).TSiguHoop.PIT = CDbl(DataReader.Item(ab.SqlQueryText.TSiguHpit))
                            Case ab.SqlQueryText.TsiguHMate
                                aCCST(FieldCount).TSiguHoop.Mate = CStr(DataReader.Item(ab.SqlQueryText.TsiguHMate))
                            Case ab.SqlQueryText.BSiguHkei
                                aCCST(FieldCount).BSiguHoop.KEI = CStr(DataReader.Item(ab.SqlQueryText.BSiguHkei))
                            Case ab.SqlQueryText.BSiguHxN
                                aCCST(FieldCount).BSiguHoop.XNUM = CInt(DataReader.Item(ab.SqlQueryText.BSiguHxN))
                            Case ab.SqlQueryText.BSiguHyN
                                aCCST(FieldCount).BSiguHoop.YNUM = CInt(DataReader.Item(ab.SqlQueryText.BSiguHyN))
                            Case ab.SqlQueryText.BSiguHpit
                                aCCST(FieldCount).BSiguHoop.PIT = CDbl(DataReader.Item(ab.SqlQueryText.BSiguHpit))
                            Case ab.SqlQueryText.BsiguHMate
                                aCCST(FieldCount).BSiguHoop.Mate = CStr(DataReader.Item(ab.SqlQueryText.BsiguHMate))
                            Case ab.SqlQueryText.JCFugo
                                ' JCFugo is the last recognised column. A column added to the
                                ' query needs its own Case in this list, or its value is dropped.
                                aCCST(FieldCount).JCFugo = CStr(DataReader.Item(ab.SqlQueryText.JCFugo))
                        End Select
                    End If
                Next
                ' Moves to the next slot only after the whole row is copied. After three rows
                ' FieldCount is 4, and after none it stays 1.
                FieldCount = FieldCount + 1
            Loop
            ' A value still below 2 means the first pass found no rows. An empty result that got
            ' this far is therefore reported as 10000 rather than 0.
            If FieldCount < 2 Then
                ErrorNum = 10000
            End If
            ' Closing here on the normal path releases the reader before the connection may be
            ' closed below. The Finally block covers the paths where an exception skipped this
            ' line.
            DataReader.Close()
        Catch sqlex As System.Data.SQLite.SQLiteException
            ' The provider's own error code becomes the return value, and _lastErrorMessage is
            ' left unchanged on this path.
            ErrorNum = sqlex.ErrorCode
        Catch ex As Exception
            ' Any other failure records its message and returns 10000. This includes a failed
            ' conversion or a row counter past the array's upper bound.
            _lastErrorMessage = ex.Message
            ErrorNum = 10000
        Finally
            ' Checks IsClosed so the reader is not closed twice after the normal path already
            ' closed it. The Nothing test covers the case where ExecuteReader threw before a
            ' reader existed.
            If DataReader IsNot Nothing AndAlso Not DataReader.IsClosed Then
                DataReader.Close()
            End If
        End Try
        ' This step only clears _succeeded, and nothing in this method sets it back to True. A
        ' failure therefore stays recorded until other code resets it.
        If ErrorNum <> 0 Then
            _succeeded = False
        End If
        ' Closes the connection only in AutoAccess mode, matching the Open at the start. It runs
        ' after the reader has been closed on every path that reaches it.
        If AutoAccess = True Then
            Close()
        End If
        ' 0 means rows were read, or that the standard count was below 1. Any other value is the
        ' SQLite error code or 10000.
        Return ErrorNum
    End Function
End Class
