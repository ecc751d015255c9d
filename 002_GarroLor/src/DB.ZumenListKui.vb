' Reads one numbered drawing-list record from one of two SQLite tables and copies its columns into
' a FileFormat.EstZumenListKUIxStructure for the caller. ReadZumenRow picks the table from a flag
' and runs the query on the class's shared _command. It then copies each non-null column whose
' name matches a known field descriptor. The result is an integer status: 0 on success, 10000 when
' no row exists or a general error occurs, or the SQLite error code, with the filled structure
' handed back ByRef.
Imports GarroLor.Queries
Imports System.Data.SQLite
Partial Public Class DB
#Region "見積書図面一覧テーブル 見積只フラグあり"

    ''' <summary>見積書図面一覧テーブル 見積只フラグあり 1レコード取得</summary>
    ''' <returns>0:OK 0以外 Exception</returns>
    Private Function ReadZumenRow(ByVal No As Integer, ByRef estKUIx As FileFormat.EstZumenListKUIxStructure, ByVal iskosu As Boolean) As Integer
        ' Stays 0 unless the no-row check or one of the Catch blocks sets it, so 0 means a row was
        ' found and every matched column converted.
        Dim errorcode As Integer = 0
        Dim sql As String
        Dim selectStrZumen As String
        Dim reader As SQLiteDataReader = Nothing
        ' Set only inside the HasRows branch, so it separates "query ran but found nothing" from
        ' "row was read".
        Dim chkret As Boolean = False

        ' Resetting here means null columns and columns with no matching case leave their fields
        ' at the structure's defaults.
        estKUIx = New FileFormat.EstZumenListKUIxStructure

        Dim TableName As String
        ' The flag only switches the table name. The same column matching serves both tables, so
        ' both must use the same column names for the fields to be filled.
        If iskosu Then
            TableName = IO_TABLE.EST_ZUMEN_LIST_KUI_KOSU
        Else
            TableName = IO_TABLE.EST_ZUMEN_LIST_KUI
        End If
        ' No is an Integer, so concatenation gives plain digits, for example No = 3 gives "where
        ' No=3". The clause starts directly with "where", so [GET] and the table constant together
        ' must leave a separator before it.
        selectStrZumen = "where No=" & No
        sql = [GET] + TableName + selectStrZumen

        'ワーク用データテーブル読込
        Try
            'SQL(SELECT)文の設定
            _command.CommandText = sql
            ' _command is shared by the class. Its CommandText is overwritten here, so another
            ' query must not run on the same DB instance while this reader is open.
            reader = _command.ExecuteReader()
            ' A single Read moves to the first row, if any. Any further rows matching the same No
            ' are ignored.
            reader.Read()

            '読込内容チェック
            If reader.HasRows Then
                '行が有る場合
                For i As Integer = 0 To reader.FieldCount - 1
                    ' Null columns are skipped rather than assigned, because converting DBNull
                    ' into a typed field would throw and end up as error 10000.
                    If (reader.IsDBNull(i) = False) Then
                        Dim fieldname As String = reader.GetName(i)
                        ' Matching by column name makes the copy independent of column order, and
                        ' columns with no case here are ignored.
                        Select Case fieldname
                            ' Each case compares against the Name of a field descriptor and reads
                            ' the value by that same name. Renaming a column therefore means
                            ' changing the descriptor, not this method.
                            Case Title.Name
                                estKUIx.Title = reader(Title.Name)
                            Case Scale.Name
                                estKUIx.Scale = reader(Scale.Name)
                            ' The frame width and height fields are numbered 1 to 3 and copied one
                            ' to one.
                            Case WakuWidth1.Name
                                estKUIx.WakuWidth1 = reader(WakuWidth1.Name)
                            Case WakuWidth2.Name
                                estKUIx.WakuWidth2 = reader(WakuWidth2.Name)
                            Case WakuWidth3.Name
                                estKUIx.WakuWidth3 = reader(WakuWidth3.Name)
                            Case WakuHeight1.Name
                                estKUIx.WakuHeight1 = reader(WakuHeight1.Name)
                            Case WakuHeight2.Name
                                estKUIx.WakuHeight2 = reader(WakuHeight2.Name)
                            Case WakuHeight3.Name
                                estKUIx.WakuHeight3 = reader(WakuHeight3.Name)
                            ' The general item texts are numbered 1 to 8, while the descriptors
                            ' carry a Kui_ prefix that the structure fields drop.
                            Case Kui_ItemText1.Name
                                estKUIx.ItemText1 = reader(Kui_ItemText1.Name)
                            Case Kui_ItemText2.Name
                                estKUIx.ItemText2 = reader(Kui_ItemText2.Name)
                            Case Kui_ItemText3.Name
                                estKUIx.ItemText3 = reader(Kui_ItemText3.Name)
                            Case Kui_ItemText4.Name
                                estKUIx.ItemText4 = reader(Kui_ItemText4.Name)
                            Case Kui_ItemText5.Name
                                estKUIx.ItemText5 = reader(Kui_ItemText5.Name)
                            Case Kui_ItemText6.Name
                                estKUIx.ItemText6 = reader(Kui_ItemText6.Name)
                            Case Kui_ItemText7.Name
                                estKUIx.ItemText7 = reader(Kui_ItemText7.Name)
                            Case Kui_ItemText8.Name
                                estKUIx.ItemText8 = reader(Kui_ItemText8.Name)
                            ' The reader returns Object, and the assignment converts it
                            ' implicitly. A stored value that cannot convert to the field's type
                            ' throws and is reported through the general Catch.
                            Case KuiKeiMark.Name
                                estKUIx.KuiKeiMark = reader(KuiKeiMark.Name)
                            Case Waku1.Name
                                estKUIx.Waku1 = reader(Waku1.Name)
                            ' The first item group's on/off, order and text fields start at 2.
                            ' On/off and order run to 11, and text runs to 6.
                            Case Kui_OnOffItem1OnOff2.Name
                                estKUIx.Item1OnOff2 = reader(Kui_OnOffItem1OnOff2.Name)
                            Case Kui_OnOffItem1OnOff3.Name
                                estKUIx.Item1OnOff3 = reader(Kui_OnOffItem1OnOff3.Name)
                            Case Kui_OnOffItem1OnOff4.Name
                                estKUIx.Item1OnOff4 = reader(Kui_OnOffItem1OnOff4.Name)
                            Case Kui_OnOffItem1OnOff5.Name
                                estKUIx.Item1OnOff5 = reader(Kui_OnOffItem1OnOff5.Name)
                            Case Kui_OnOffItem1OnOff6.Name
                                estKUIx.Item1OnOff6 = reader(Kui_OnOffItem1OnOff6.Name)
                            Case Kui_OnOffItem1OnOff7.Name
                                estKUIx.Item1OnOff7 = reader(Kui_OnOffItem1OnOff7.Name)
                            Case Kui_OnOffItem1OnOff8.Name
                                estKUIx.Item1OnOff8 = reader(Kui_OnOffItem1OnOff8.Name)
                            Case Kui_OnOffItem1OnOff9.Name
                                estKUIx.Item1OnOff9 = reader(Kui_OnOffItem1OnOff9.Name)
                            Case Kui_OnOffItem1OnOff10.Name
                                estKUIx.Item1OnOff10 = reader(Kui_OnOffItem1OnOff10.Name)
                            Case Kui_OnOffItem1OnOff11.Name
                                estKUIx.Item1OnOff11 = reader(Kui_OnOffItem1OnOff11.Name)
                            ' Order fields pair with the on/off fields of the same number above,
                            ' both running from 2 to 11.
                            Case Kui_Item1Order2.Name
                                estKUIx.Item1Order2 = reader(Kui_Item1Order2.Name)
                            Case Kui_Item1Order3.Name
                                estKUIx.Item1Order3 = reader(Kui_Item1Order3.Name)
                            Case Kui_Item1Order4.Name
                                estKUIx.Item1Order4 = reader(Kui_Item1Order4.Name)
                            Case Kui_Item1Order5.Name
                                estKUIx.Item1Order5 = reader(Kui_Item1Order5.Name)
                            Case Kui_Item1Order6.Name
                                estKUIx.Item1Order6 = reader(Kui_Item1Order6.Name)
                            Case Kui_Item1Order7.Name
                                estKUIx.Item1Order7 = reader(Kui_Item1Order7.Name)
                            Case Kui_Item1Order8.Name
                                estKUIx.Item1Order8 = reader(Kui_Item1Order8.Name)
                            Case Kui_Item1Order9.Name
                                estKUIx.Item1Order9 = reader(Kui_Item1Order9.Name)
                            Case Kui_Item1Order10.Name
                                estKUIx.Item1Order10 = reader(Kui_Item1Order10.Name)
                            Case Kui_Item1Order11.Name
                                estKUIx.Item1Order11 = reader(Kui_Item1Order11.Name)
                            ' Item1Text stops at 6, unlike the on/off and order series of the same
                            ' group.
                            Case Kui_Item1Text2.Name
                                estKUIx.Item1Text2 = reader(Kui_Item1Text2.Name)
                            Case Kui_Item1Text3.Name
                                estKUIx.Item1Text3 = reader(Kui_Item1Text3.Name)
                            Case Kui_Item1Text4.Name
                                estKUIx.Item1Text4 = reader(Kui_Item1Text4.Name)
                            Case Kui_Item1Text5.Name
                                estKUIx.Item1Text5 = reader(Kui_Item1Text5.Name)
                            Case Kui_Item1Text6.Name
                                estKUIx.Item1Text6 = reader(Kui_Item1Text6.Name)
                            ' The second item group is longer: on/off and order run from 2 to 13,
                            ' and text again runs from 2 to 6.
                            Case Kui_OnOffItem2OnOff2.Name
                                estKUIx.Item2OnOff2 = reader(Kui_OnOffItem2OnOff2.Name)
                            Case Kui_OnOffItem2OnOff3.Name
                                estKUIx.Item2OnOff3 = reader(Kui_OnOffItem2OnOff3.Name)
                            Case Kui_OnOffItem2OnOff4.Name
                                estKUIx.Item2OnOff4 = reader(Kui_OnOffItem2OnOff4.Name)
                            Case Kui_OnOffItem2OnOff5.Name
                                estKUIx.Item2OnOff5 = reader(Kui_OnOffItem2OnOff5.Name)
                            Case Kui_OnOffItem2OnOff6.Name
                                estKUIx.Item2OnOff6 = reader(Kui_OnOffItem2OnOff6.Name)
                            Case Kui_OnOffItem2OnOff7.Name
                                estKUIx.Item2OnOff7 = reader(Kui_OnOffItem2OnOff7.Name)
                            Case Kui_OnOffItem2OnOff8.Name
                                estKUIx.Item2OnOff8 = reader(Kui_OnOffItem2OnOff8.Name)
                            Case Kui_OnOffItem2OnOff9.Name
                                estKUIx.Item2OnOff9 = reader(Kui_OnOffItem2OnOff9.Name)
                            Case Kui_OnOffItem2OnOff10.Name
                                estKUIx.Item2OnOff10 = reader(Kui_OnOffItem2OnOff10.Name)
                            Case Kui_OnOffItem2OnOff11.Name
                                estKUIx.Item2OnOff11 = reader(Kui_OnOffItem2OnOff11.Name)
                            Case Kui_OnOffItem2OnOff12.Name
                                estKUIx.Item2OnOff12 = reader(Kui_OnOffItem2OnOff12.Name)
                            Case Kui_OnOffItem2OnOff13.Name
                                estKUIx.Item2OnOff13 = reader(Kui_OnOffItem2OnOff13.Name)
                            ' Item2Order2 to Item2Order13 match the numbering of the Item2 on/off
                            ' fields above.
                            Case Kui_Item2Order2.Name
                                estKUIx.Item2Order2 = reader(Kui_Item2Order2.Name)
                            Case Kui_Item2Order3.Name
                                estKUIx.Item2Order3 = reader(Kui_Item2Order3.Name)
                            Case Kui_Item2Order4.Name
                                estKUIx.Item2Order4 = reader(Kui_Item2Order4.Name)
                            Case Kui_Item2Order5.Name
                                estKUIx.Item2Order5 = reader(Kui_Item2Order5.Name)
                            Case Kui_Item2Order6.Name
                                estKUIx.Item2Order6 = reader(Kui_Item2Order6.Name)
                            Case Kui_Item2Order7.Name
                                estKUIx.Item2Order7 = reader(Kui_Item2Order7.Name)
                            Case Kui_Item2Order8.Name
                                estKUIx.Item2Order8 = reader(Kui_Item2Order8.Name)
                            Case Kui_Item2Order9.Name
                                estKUIx.Item2Order9 = reader(Kui_Item2Order9.Name)
                            Case Kui_Item2Order10.Name
                                estKUIx.Item2Order10 = reader(Kui_Item2Order10.Name)
                            Case Kui_Item2Order11.Name
                                estKUIx.Item2Order11 = reader(Kui_Item2Order11.Name)
                            Case Kui_Item2Order12.Name
                                estKUIx.Item2Order12 = reader(Kui_Item2Order12.Name)
                            Case Kui_Item2Order13.Name
                                estKUIx.Item2Order13 = reader(Kui_Item2Order13.Name)
                            Case Kui_Item2Text2.Name
                                estKUIx.Item2Text2 = reader(Kui_Item2Text2.Name)
                            Case Kui_Item2Text3.Name
                                estKUIx.Item2Text3 = reader(Kui_Item2Text3.Name)
                            Case Kui_Item2Text4.Name
                                estKUIx.Item2Text4 = reader(Kui_Item2Text4.Name)
                            Case Kui_Item2Text5.Name
                                estKUIx.Item2Text5 = reader(Kui_Item2Text5.Name)
                            Case Kui_Item2Text6.Name
                                estKUIx.Item2Text6 = reader(Kui_Item2Text6.Name)
                            ' These two settings are the last columns the method recognises.
                            ' Anything added to the tables needs a new case here to reach the
                            ' structure.
                            Case Kui_AutoCalcSize.Name
                                estKUIx.AutoCalcSize = reader(Kui_AutoCalcSize.Name)
                            Case Kui_DrawBottomType.Name
                                estKUIx.DrawBottomType = reader(Kui_DrawBottomType.Name)
                        End Select
                    End If
                Next i
                ' This is reached even if every column was null, so a row made only of nulls still
                ' counts as success with a default structure.
                chkret = True
            End If

            ' The reader is closed before the status check so that _command is free again on the
            ' normal path. The Finally block covers exits through an exception.
            reader.Close()

            ' A missing row gives 10000 without setting _lastErrorMessage, so callers cannot tell
            ' it apart from a general error by the code alone.
            If chkret = False Then
                errorcode = 10000
            End If

        Catch ex As SQLiteException
            ' The SQLite error code is returned as is, and _lastErrorMessage is left unchanged on
            ' this path.
            errorcode = ex.ErrorCode
        Catch ex As Exception
            ' Any other failure, such as a failed type conversion during the copy, keeps its
            ' message for the caller and returns the same 10000 used for a missing row.
            _lastErrorMessage = ex.Message
            errorcode = 10000
        Finally
            ' This runs when an exception came after ExecuteReader but before the normal Close, so
            ' the reader does not stay open on the shared command.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        ' estKUIx has already been written through ByRef by this point. Callers should check for 0
        ' before trusting its contents.
        Return errorcode
    End Function

#End Region

End Class
