' Reads the rows of the VOIDSTA table into a caller-supplied array of FileFormat.VOIDSTAxStructure
' records, as one part of the partial DB class. ReadVOIDSTA sizes the array from GetRecordNumber,
' runs VOIDSTA.SelectCommand through the shared _command, and copies each non-null column into the
' matching field by column name. The connection is opened and closed around the read only when
' AutoAccess is set. Otherwise the caller must have opened it first. Failures are reported through
' the Integer return value, _succeeded and _lastErrorMessage rather than thrown.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB
    ''' <summary>
    ''' Returns 0 on success or when the table reports no records, 10000 for a general failure or an
    ''' empty result, or the SQLite error code. Results are stored from index 1 upward, and rdata(0)
    ''' is left as a blank record.
    ''' </summary>
    Function ReadVOIDSTA(ByRef rdata() As FileFormat.VOIDSTAxStructure) As Integer
        Dim rn As Integer
        Dim Cmd As String
        Dim i As Integer
        Dim err As Integer
        Dim n As Integer
        Dim dr As SQLiteDataReader
        Dim fldname As String

        err = 0
        ' Resetting to a single element first means the early exit below hands back a one-element
        ' array and not the caller's old contents.
        ReDim rdata(0)
        ' The matching Close calls on both exit paths keep the connection state as it was on entry
        ' when AutoAccess is set.
        If AutoAccess Then
            Open()
        End If
        ' The empty second argument is passed as is. The count rn decides how many slots are
        ' allocated below.
        rn = GetRecordNumber(VOIDSTA.TableName, "")
        ' A count of zero or less ends the method with 0, so an empty table counts as success, and
        ' _succeeded is not touched on this path.
        If rn < 1 Then
            If AutoAccess Then
                Close()
            End If
            ReadVOIDSTA = 0
            Exit Function
        End If
        ' ReDim with upper bound rn gives rn + 1 slots, 0 through rn. For example, rn = 3 yields
        ' rdata(0) to rdata(3), with rows meant for 1 to 3.
        ReDim rdata(rn)
        ' Each slot gets a fresh record so that fields whose column is null or absent keep that
        ' record's defaults, and rdata(0) is filled too.
        For i = 0 To rn
            rdata(i) = New FileFormat.VOIDSTAxStructure
        Next
        Cmd = VOIDSTA.SelectCommand
        Try
            _command.CommandText = Cmd
            dr = _command.ExecuteReader()
            ' n starts at 1 to match the one-based storage, so the first row read lands in
            ' rdata(1).
            n = 1
            Do
                ' The Boolean returned by Read is not used. The loop's only exit test is HasRows
                ' on the next line, and any exception raised inside the loop goes straight to the
                ' Catch blocks.
                dr.Read()
                If dr.HasRows = False Then
                    Exit Do
                End If
                ' Columns are matched by name, not by position, so the column order of
                ' SelectCommand does not matter. A column whose name matches no Case is ignored.
                For i = 0 To dr.FieldCount - 1
                    ' A null column is skipped, which leaves the default value set by New in place
                    ' for that field.
                    If dr.IsDBNull(i) = False Then
                        fldname = dr.GetName(i)
                        Select Case fldname
                            Case VOIDSTA.Fugo
                                rdata(n).Fugo = CStr(dr.Item(VOIDSTA.Fugo))
                            Case VOIDSTA.HATU
                                rdata(n).HATU = CDbl(dr.Item(VOIDSTA.HATU))
                            Case VOIDSTA.HTyp
                                rdata(n).HTyp = CStr(dr.Item(VOIDSTA.HTyp))
                            Case VOIDSTA.VPAT
                                rdata(n).VPAT = CStr(dr.Item(VOIDSTA.VPAT))
                            Case VOIDSTA.VBBB
                                rdata(n).VBBB = CDbl(dr.Item(VOIDSTA.VBBB))
                            Case VOIDSTA.VDDD
                                rdata(n).VDDD = CDbl(dr.Item(VOIDSTA.VDDD))
                            Case VOIDSTA.VPIT
                                rdata(n).VPIT = CDbl(dr.Item(VOIDSTA.VPIT))
                            Case VOIDSTA.SEUS_NUM1
                                ' CInt rounds a fractional value half to even, so a stored 2.5
                                ' becomes 2 and 3.5 becomes 4. Text that cannot be converted
                                ' throws and ends the whole read with 10000.
                                rdata(n).SEUS.NUM1 = CInt(dr.Item(VOIDSTA.SEUS_NUM1))
                            Case VOIDSTA.SEUS_KEI1
                                rdata(n).SEUS.KEI1 = CStr(dr.Item(VOIDSTA.SEUS_KEI1))
                            Case VOIDSTA.SEUS_NUM2
                                rdata(n).SEUS.NUM2 = CInt(dr.Item(VOIDSTA.SEUS_NUM2))
                            Case VOIDSTA.SEUS_KEI2
                                rdata(n).SEUS.KEI2 = CStr(dr.Item(VOIDSTA.SEUS_KEI2))
                            Case VOIDSTA.SEDS_NUM1
                                rdata(n).SEDS.NUM1 = CInt(dr.Item(VOIDSTA.SEDS_NUM1))
                            Case VOIDSTA.SEDS_KEI1
                                rdata(n).SEDS.KEI1 = CStr(dr.Item(VOIDSTA.SEDS_KEI1))
                            Case VOIDSTA.SEDS_NUM2
                                rdata(n).SEDS.NUM2 = CInt(dr.Item(VOIDSTA.SEDS_NUM2))
                            Case VOIDSTA.SEDS_KEI2
                                rdata(n).SEDS.KEI2 = CStr(dr.Item(VOIDSTA.SEDS_KEI2))
                            Case VOIDSTA.SEUH_KEI1
                                rdata(n).SEUH.KEI1 = CStr(dr.Item(VOIDSTA.SEUH_KEI1))
                            Case VOIDSTA.SEUH_KEI2
                                rdata(n).SEUH.KEI2 = CStr(dr.Item(VOIDSTA.SEUH_KEI2))
                            Case VOIDSTA.SEUH_PIT
                                rdata(n).SEUH.PIT = CDbl(dr.Item(VOIDSTA.SEUH_PIT))
                            Case VOIDSTA.SEDH_KEI1
                                rdata(n).SEDH.KEI1 = CStr(dr.Item(VOIDSTA.SEDH_KEI1))
                            Case VOIDSTA.SEDH_KEI2
                                rdata(n).SEDH.KEI2 = CStr(dr.Item(VOIDSTA.SEDH_KEI2))
                            Case VOIDSTA.SEDH_PIT
                                rdata(n).SEDH.PIT = CDbl(dr.Item(VOIDSTA.SEDH_PIT))
                            Case VOIDSTA.SCUS_NUM1
                                rdata(n).SCUS.NUM1 = CInt(dr.Item(VOIDSTA.SCUS_NUM1))
                            Case VOIDSTA.SCUS_KEI1
                                rdata(n).SCUS.KEI1 = CStr(dr.Item(VOIDSTA.SCUS_KEI1))
                            Case VOIDSTA.SCUS_NUM2
                                rdata(n).SCUS.NUM2 = CInt(dr.Item(VOIDSTA.SCUS_NUM2))
                            Case VOIDSTA.SCUS_KEI2
                                rdata(n).SCUS.KEI2 = CStr(dr.Item(VOIDSTA.SCUS_KEI2))
                            Case VOIDSTA.SCDS_NUM1
                                rdata(n).SCDS.NUM1 = CInt(dr.Item(VOIDSTA.SCDS_NUM1))
                            Case VOIDSTA.SCDS_KEI1
                                rdata(n).SCDS.KEI1 = CStr(dr.Item(VOIDSTA.SCDS_KEI1))
                            Case VOIDSTA.SCDS_NUM2
                                rdata(n).SCDS.NUM2 = CInt(dr.Item(VOIDSTA.SCDS_NUM2))
                            Case VOIDSTA.SCDS_KEI2
                                rdata(n).SCDS.KEI2 = CStr(dr.Item(VOIDSTA.SCDS_KEI2))
                            Case VOIDSTA.SCUH_KEI1
                                rdata(n).SCUH.KEI1 = CStr(dr.Item(VOIDSTA.SCUH_KEI1))
                            Case VOIDSTA.SCUH_KEI2
                                rdata(n).SCUH.KEI2 = CStr(dr.Item(VOIDSTA.SCUH_KEI2))
                            Case VOIDSTA.SCUH_PIT
                                rdata(n).SCUH.PIT = CDbl(dr.Item(VOIDSTA.SCUH_PIT))
                            Case VOIDSTA.SCDH_KEI1
                                rdata(n).SCDH.KEI1 = CStr(dr.Item(VOIDSTA.SCDH_KEI1))
                            Case VOIDSTA.SCDH_KEI2
                                rdata(n).SCDH.KEI2 = CStr(dr.Item(VOIDSTA.SCDH_KEI2))
                            Case VOIDSTA.SCDH_PIT
                                rdata(n).SCDH.PIT = CDbl(dr.Item(VOIDSTA.SCDH_PIT))
                            Case VOIDSTA.LEUS_NUM1
                                rdata(n).LEUS.NUM1 = CInt(dr.Item(VOIDSTA.LEUS_NUM1))
                            Case VOIDSTA.LEUS_KEI1
                                rdata(n).LEUS.KEI1 = CStr(dr.Item(VOIDSTA.LEUS_KEI1))
                            Case VOIDSTA.LEUS_NUM2
                                rdata(n).LEUS.NUM2 = CInt(dr.Item(VOIDSTA.LEUS_NUM2))
                            Case VOIDSTA.LEUS_KEI2
                                rdata(n).LEUS.KEI2 = CStr(dr.Item(VOIDSTA.LEUS_KEI2))
                            Case VOIDSTA.LEDS_NUM1
                                rdata(n).LEDS.NUM1 = CInt(dr.Item(VOIDSTA.LEDS_NUM1))
                            Case VOIDSTA.LEDS_KEI1
                                rdata(n).LEDS.KEI1 = CStr(dr.Item(VOIDSTA.LEDS_KEI1))
                            Case VOIDSTA.LEDS_NUM2
                                rdata(n).LEDS.NUM2 = CInt(dr.Item(VOIDSTA.LEDS_NUM2))
                            Case VOIDSTA.LEDS_KEI2
                                rdata(n).LEDS.KEI2 = CStr(dr.Item(VOIDSTA.LEDS_KEI2))
                            Case VOIDSTA.LEUH_KEI1
                                rdata(n).LEUH.KEI1 = CStr(dr.Item(VOIDSTA.LEUH_KEI1))
                            Case VOIDSTA.LEUH_KEI2
                                rdata(n).LEUH.KEI2 = CStr(dr.Item(VOIDSTA.LEUH_KEI2))
                            Case VOIDSTA.LEUH_PIT
                                rdata(n).LEUH.PIT = CDbl(dr.Item(VOIDSTA.LEUH_PIT))
                            Case VOIDSTA.LEDH_KEI1
                                rdata(n).LEDH.KEI1 = CStr(dr.Item(VOIDSTA.LEDH_KEI1))
                            Case VOIDSTA.LEDH_KEI2
                                rdata(n).LEDH.KEI2 = CStr(dr.Item(VOIDSTA.LEDH_KEI2))
                            Case VOIDSTA.LEDH_PIT
                                rdata(n).LEDH.PIT = CDbl(dr.Item(VOIDSTA.LEDH_PIT))
                            Case VOIDSTA.LCUS_NUM1
                                rdata(n).LCUS.NUM1 = CInt(dr.Item(VOIDSTA.LCUS_NUM1))
                            Case VOIDSTA.LCUS_KEI1
                                rdata(n).LCUS.KEI1 = CStr(dr.Item(VOIDSTA.LCUS_KEI1))
                            Case VOIDSTA.LCUS_NUM2
                                rdata(n).LCUS.NUM2 = CInt(dr.Item(VOIDSTA.LCUS_NUM2))
                            Case VOIDSTA.LCUS_KEI2
                                rdata(n).LCUS.KEI2 = CStr(dr.Item(VOIDSTA.LCUS_KEI2))
                            Case VOIDSTA.LCDS_NUM1
                                rdata(n).LCDS.NUM1 = CInt(dr.Item(VOIDSTA.LCDS_NUM1))
                            Case VOIDSTA.LCDS_KEI1
                                rdata(n).LCDS.KEI1 = CStr(dr.Item(VOIDSTA.LCDS_KEI1))
                            Case VOIDSTA.LCDS_NUM2
                                rdata(n).LCDS.NUM2 = CInt(dr.Item(VOIDSTA.LCDS_NUM2))
                            Case VOIDSTA.LCDS_KEI2
                                rdata(n).LCDS.KEI2 = CStr(dr.Item(VOIDSTA.LCDS_KEI2))
                            Case VOIDSTA.LCUH_KEI1
                                rdata(n).LCUH.KEI1 = CStr(dr.Item(VOIDSTA.LCUH_KEI1))
                            Case VOIDSTA.LCUH_KEI2
                                rdata(n).LCUH.KEI2 = CStr(dr.Item(VOIDSTA.LCUH_KEI2))
                            Case VOIDSTA.LCUH_PIT
                                rdata(n).LCUH.PIT = CDbl(dr.Item(VOIDSTA.LCUH_PIT))
                            Case VOIDSTA.LCDH_KEI1
                                rdata(n).LCDH.KEI1 = CStr(dr.Item(VOIDSTA.LCDH_KEI1))
                            Case VOIDSTA.LCDH_KEI2
                                rdata(n).LCDH.KEI2 = CStr(dr.Item(VOIDSTA.LCDH_KEI2))
                            Case VOIDSTA.LCDH_PIT
                                rdata(n).LCDH.PIT = CDbl(dr.Item(VOIDSTA.LCDH_PIT))
                            Case VOIDSTA.SATU1
                                ' The SATU columns fill indexes 1 through 9 of the SATU array, and
                                ' index 0 is never written here.
                                rdata(n).SATU(1) = CDbl(dr.Item(VOIDSTA.SATU1))
                            Case VOIDSTA.SATU2
                                rdata(n).SATU(2) = CDbl(dr.Item(VOIDSTA.SATU2))
                            Case VOIDSTA.SATU3
                                rdata(n).SATU(3) = CDbl(dr.Item(VOIDSTA.SATU3))
                            Case VOIDSTA.SATU4
                                rdata(n).SATU(4) = CDbl(dr.Item(VOIDSTA.SATU4))
                            Case VOIDSTA.SATU5
                                rdata(n).SATU(5) = CDbl(dr.Item(VOIDSTA.SATU5))
                            Case VOIDSTA.SATU6
                                rdata(n).SATU(6) = CDbl(dr.Item(VOIDSTA.SATU6))
                            Case VOIDSTA.SATU7
                                rdata(n).SATU(7) = CDbl(dr.Item(VOIDSTA.SATU7))
                            Case VOIDSTA.SATU8
                                rdata(n).SATU(8) = CDbl(dr.Item(VOIDSTA.SATU8))
                            Case VOIDSTA.SATU9
                                rdata(n).SATU(9) = CDbl(dr.Item(VOIDSTA.SATU9))
                            Case VOIDSTA.ActiveFlag
                                ' ActiveFlag is stored as an Integer, with the same CInt rounding
                                ' as the other counts.
                                rdata(n).ActiveFlag = CInt(dr.Item(VOIDSTA.ActiveFlag))
                        End Select
                    End If
                Next
                ' n advances once per pass, so after the loop it is one more than the number of
                ' rows stored.
                n += 1
            Loop
            ' n is still 1 only if no row was stored, even though the count above was at least 1.
            ' That case is reported as 10000.
            If n < 2 Then
                err = 10000
            End If

            dr.Close()

        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        Finally
            ' dr is Nothing if ExecuteReader itself threw, hence the check before closing. Closing
            ' here frees the reader when an exception skipped the Close in the Try block.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try

        ' Only failure changes _succeeded. A successful read leaves the flag as it was, so a False
        ' from an earlier call persists.
        If err <> 0 Then
            _succeeded = False
        End If
        ' Closing comes after error handling, so the connection opened at entry is released on
        ' both the success and the failure path.
        If AutoAccess Then
            Close()
        End If
        ' The caller should check this value before trusting rdata, because on failure the array
        ' may be only partly filled.
        ReadVOIDSTA = err

    End Function

End Class
