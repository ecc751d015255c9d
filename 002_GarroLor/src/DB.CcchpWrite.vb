Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Data.SQLite
Imports SCLib4
Imports GarroLor.Queries

Partial Public Class DB
    '#########################################################################################################
    'コントロール柱データ
    '#########################################################################################################


    Public Function WriteCCCHP(ByVal CCCHPdata() As FileFormat.CCCHPxStructure) As Integer
        ' Loop index over the input rows; it starts at 1 because element 0 of the array is never
        ' written.
        Dim cnt As Integer
        ' Full statement text, built once before the loop and reused unchanged for every row; only
        ' the bound parameter values differ between rows.
        Dim sqlStr As String

        ' Starts at 0 so that the early return for missing or empty input reports success to the
        ' caller, the same value a fully successful write returns.
        WriteCCCHP = 0
        ' With AutoAccess on, this method opens the connection itself and closes it on every exit
        ' path below; with it off, nothing here opens the connection, so the caller's connection
        ' state is what _command runs against.
        If AutoAccess = True Then
            Call Open()
        End If

        ' Runs before the input check, so the structure table is set up even when there are no
        ' rows to write.
        Call CreateStructureTable()

        ' Rows live at indexes 1 to UBound, so an array whose only element is index 0 counts as
        ' empty. For example, UBound 0 returns here with nothing written, and a zero-length array
        ' has UBound -1 and returns too. OrElse keeps UBound from being called on Nothing.
        If CCCHPdata Is Nothing OrElse UBound(CCCHPdata) < 1 Then
            ' This early exit must close the connection itself in auto mode, because it returns
            ' before the shared Close near the end of the method.
            If AutoAccess = True Then Call Close()
            ' Returns 0 on this path, so UpdateJobInfo and WritePolygonAndDetailArrays below are
            ' not called when there is nothing to write.
            Return WriteCCCHP
        End If
        ' The statement is split over 172 numbered fragments, 001 through 172, joined in order.
        ' Dropping, repeating or reordering one breaks the single statement, and each placeholder
        ' in it must match one of the SqlQueryText.Param names bound in the loop.
        sqlStr = SqlQueryText.CcchpInsertSql001
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql002
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql003
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql004
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql005
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql006
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql007
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql008
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql009
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql010
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql011
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql012
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql013
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql014
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql015
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql016
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql017
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql018
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql019
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql020
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql021
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql022
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql023
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql024
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql025
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql026
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql027
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql028
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql029
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql030
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql031
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql032
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql033
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql034
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql035
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql036
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql037
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql038
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql039
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql040
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql041
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql042
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql043
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql044
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql045
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql046
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql047
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql048
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql049
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql050
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql051
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql052
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql053
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql054
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql055
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql056
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql057
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql058
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql059
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql060
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql061
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql062
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql063
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql064
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql065
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql066
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql067
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql068
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql069
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql070
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql071
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql072
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql073
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql074
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql075
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql076
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql077
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql078
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql079
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql080
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql081
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql082
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql083
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql084
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql085
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql086
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql087
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql088
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql089
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql090
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql091
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql092
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql093
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql094
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql095
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql096
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql097
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql098
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql099
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql100
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql101
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql102
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql103
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql104
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql105
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql106
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql107
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql108
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql109
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql110
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql111
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql112
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql113
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql114
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql115
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql116
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql117
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql118
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql119
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql120
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql121
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql122
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql123
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql124
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql125
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql126
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql127
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql128
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql129
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql130
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql131
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql132
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql133
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql134
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql135
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql136
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql137
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql138
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql139
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql140
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql141
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql142
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql143
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql144
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql145
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql146
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql147
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql148
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql149
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql150
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql151
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql152
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql153
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql154
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql155
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql156
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql157
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql158
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql159
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql160
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql161
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql162
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql163
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql164
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql165
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql166
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql167
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql168
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql169
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql170
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql171
        ' The last fragment closes the statement text; nothing is added to sqlStr after this
        ' point.
        sqlStr = sqlStr + SqlQueryText.CcchpInsertSql172

        ' One Try covers the whole loop, so the first row that throws stops the loop, and the rows
        ' after it are not attempted.
        Try
            ' For example, with UBound 3, rows 1, 2 and 3 are each executed once, in that order,
            ' with element 0 skipped as in the empty check above.
            For cnt = 1 To UBound(CCCHPdata)
                ' _command is shared and reused for each row, so its parameters from the previous
                ' row, or from earlier use of the command, are removed first; without this, each
                ' pass would add a second set under the same names.
                _command.Parameters.Clear()
                ' The first 28 parameters copy the row's input fields. Each is added with an
                ' explicit DbType (Int16 for the integer codes, Double for coordinates and
                ' pitches, String for the text fields), and the value is converted to that type
                ' when bound.
                _command.Parameters.Add(SqlQueryText.ParamZKAI, DbType.Int16).Value = CCCHPdata(cnt).ZKAI
                _command.Parameters.Add(SqlQueryText.ParamFugo, DbType.String).Value = CCCHPdata(cnt).Fugo
                _command.Parameters.Add(SqlQueryText.ParamDX, DbType.Double).Value = CCCHPdata(cnt).DX
                _command.Parameters.Add(SqlQueryText.ParamDY, DbType.Double).Value = CCCHPdata(cnt).DY
                _command.Parameters.Add(SqlQueryText.ParamHtype, DbType.String).Value = CCCHPdata(cnt).Htype
                ' TH, BH, TJ and BJ share the same five fields (Kei, TypX, TypY, TypS, PIT) and
                ' are bound in that order with the same types for each, so a change to that field
                ' set must be repeated in all four groups.
                _command.Parameters.Add(SqlQueryText.ParamTHKei, DbType.String).Value = CCCHPdata(cnt).TH.Kei
                _command.Parameters.Add(SqlQueryText.ParamTHTypX, DbType.Int16).Value = CCCHPdata(cnt).TH.TypX
                _command.Parameters.Add(SqlQueryText.ParamTHTypY, DbType.Int16).Value = CCCHPdata(cnt).TH.TypY
                _command.Parameters.Add(SqlQueryText.ParamTHTypS, DbType.String).Value = CCCHPdata(cnt).TH.TypS
                _command.Parameters.Add(SqlQueryText.ParamTHPIT, DbType.Double).Value = CCCHPdata(cnt).TH.PIT
                _command.Parameters.Add(SqlQueryText.ParamBHKei, DbType.String).Value = CCCHPdata(cnt).BH.Kei
                _command.Parameters.Add(SqlQueryText.ParamBHTypX, DbType.Int16).Value = CCCHPdata(cnt).BH.TypX
                _command.Parameters.Add(SqlQueryText.ParamBHTypY, DbType.Int16).Value = CCCHPdata(cnt).BH.TypY
                _command.Parameters.Add(SqlQueryText.ParamBHTypS, DbType.String).Value = CCCHPdata(cnt).BH.TypS
                _command.Parameters.Add(SqlQueryText.ParamBHPIT, DbType.Double).Value = CCCHPdata(cnt).BH.PIT
                _command.Parameters.Add(SqlQueryText.ParamJType, DbType.String).Value = CCCHPdata(cnt).JType
                _command.Parameters.Add(SqlQueryText.ParamTJKei, DbType.String).Value = CCCHPdata(cnt).TJ.Kei
                _command.Parameters.Add(SqlQueryText.ParamTJTypX, DbType.Int16).Value = CCCHPdata(cnt).TJ.TypX
                _command.Parameters.Add(SqlQueryText.ParamTJTypY, DbType.Int16).Value = CCCHPdata(cnt).TJ.TypY
                _command.Parameters.Add(SqlQueryText.ParamTJTypS, DbType.String).Value = CCCHPdata(cnt).TJ.TypS
                _command.Parameters.Add(SqlQueryText.ParamTJPIT, DbType.Double).Value = CCCHPdata(cnt).TJ.PIT
                _command.Parameters.Add(SqlQueryText.ParamBJKei, DbType.String).Value = CCCHPdata(cnt).BJ.Kei
                _command.Parameters.Add(SqlQueryText.ParamBJTypX, DbType.Int16).Value = CCCHPdata(cnt).BJ.TypX
                _command.Parameters.Add(SqlQueryText.ParamBJTypY, DbType.Int16).Value = CCCHPdata(cnt).BJ.TypY
                _command.Parameters.Add(SqlQueryText.ParamBJTypS, DbType.String).Value = CCCHPdata(cnt).BJ.TypS
                _command.Parameters.Add(SqlQueryText.ParamBJPIT, DbType.Double).Value = CCCHPdata(cnt).BJ.PIT
                ' Hflag and Jflag are bound as strings, while ActiveFlag at the end of the row is
                ' bound as Int16.
                _command.Parameters.Add(SqlQueryText.ParamHflag, DbType.String).Value = CCCHPdata(cnt).Hflag
                _command.Parameters.Add(SqlQueryText.ParamJflag, DbType.String).Value = CCCHPdata(cnt).Jflag

                ' Eight result groups follow: AnsTHX, AnsTHY, AnsBHX, AnsBHY, AnsTJX, AnsTJY,
                ' AnsBJX and AnsBJY. Each binds seven fields (A, n, Aw, b, X, Pw, Judg) with n as
                ' Int32, Judg as String and the rest as Double, giving 56 of the row's 85
                ' parameters.
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXA, DbType.Double).Value = CCCHPdata(cnt).AnsTHX.A
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXN, DbType.Int32).Value = CCCHPdata(cnt).AnsTHX.n
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXAw, DbType.Double).Value = CCCHPdata(cnt).AnsTHX.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXB, DbType.Double).Value = CCCHPdata(cnt).AnsTHX.b
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXX, DbType.Double).Value = CCCHPdata(cnt).AnsTHX.X
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXPw, DbType.Double).Value = CCCHPdata(cnt).AnsTHX.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsTHXJudg, DbType.String).Value = CCCHPdata(cnt).AnsTHX.Judg

                ' Same seven-field pattern as the group above, differing only in which Ans member
                ' of the row is read and which parameter names it is bound to.
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYA, DbType.Double).Value = CCCHPdata(cnt).AnsTHY.A
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYN, DbType.Int32).Value = CCCHPdata(cnt).AnsTHY.n
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYAw, DbType.Double).Value = CCCHPdata(cnt).AnsTHY.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYB, DbType.Double).Value = CCCHPdata(cnt).AnsTHY.b
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYX, DbType.Double).Value = CCCHPdata(cnt).AnsTHY.X
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYPw, DbType.Double).Value = CCCHPdata(cnt).AnsTHY.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsTHYJudg, DbType.String).Value = CCCHPdata(cnt).AnsTHY.Judg

                _command.Parameters.Add(SqlQueryText.ParamAnsBHXA, DbType.Double).Value = CCCHPdata(cnt).AnsBHX.A
                _command.Parameters.Add(SqlQueryText.ParamAnsBHXN, DbType.Int32).Value = CCCHPdata(cnt).AnsBHX.n
                _command.Parameters.Add(SqlQueryText.ParamAnsBHXAw, DbType.Double).Value = CCCHPdata(cnt).AnsBHX.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsBHXB, DbType.Double).Value = CCCHPdata(cnt).AnsBHX.b
                _command.Parameters.Add(SqlQueryText.ParamAnsBHXX, DbType.Double).Value = CCCHPdata(cnt).AnsBHX.X
                _command.Parameters.Add(SqlQueryText.ParamAnsBHXPw, DbType.Double).Value = CCCHPdata(cnt).AnsBHX.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsBHXJudg, DbType.String).Value = CCCHPdata(cnt).AnsBHX.Judg

                _command.Parameters.Add(SqlQueryText.ParamAnsBHYA, DbType.Double).Value = CCCHPdata(cnt).AnsBHY.A
                _command.Parameters.Add(SqlQueryText.ParamAnsBHYN, DbType.Int32).Value = CCCHPdata(cnt).AnsBHY.n
                _command.Parameters.Add(SqlQueryText.ParamAnsBHYAw, DbType.Double).Value = CCCHPdata(cnt).AnsBHY.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsBHYB, DbType.Double).Value = CCCHPdata(cnt).AnsBHY.b
                _command.Parameters.Add(SqlQueryText.ParamAnsBHYX, DbType.Double).Value = CCCHPdata(cnt).AnsBHY.X
                _command.Parameters.Add(SqlQueryText.ParamAnsBHYPw, DbType.Double).Value = CCCHPdata(cnt).AnsBHY.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsBHYJudg, DbType.String).Value = CCCHPdata(cnt).AnsBHY.Judg

                ' The TJ and BJ result groups repeat the same pattern, so a field added to the
                ' result structure needs a new parameter in all eight groups and a placeholder in
                ' the statement text.
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXA, DbType.Double).Value = CCCHPdata(cnt).AnsTJX.A
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXN, DbType.Int32).Value = CCCHPdata(cnt).AnsTJX.n
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXAw, DbType.Double).Value = CCCHPdata(cnt).AnsTJX.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXB, DbType.Double).Value = CCCHPdata(cnt).AnsTJX.b
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXX, DbType.Double).Value = CCCHPdata(cnt).AnsTJX.X
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXPw, DbType.Double).Value = CCCHPdata(cnt).AnsTJX.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsTJXJudg, DbType.String).Value = CCCHPdata(cnt).AnsTJX.Judg

                _command.Parameters.Add(SqlQueryText.ParamAnsTJYA, DbType.Double).Value = CCCHPdata(cnt).AnsTJY.A
                _command.Parameters.Add(SqlQueryText.ParamAnsTJYN, DbType.Int32).Value = CCCHPdata(cnt).AnsTJY.n
                _command.Parameters.Add(SqlQueryText.ParamAnsTJYAw, DbType.Double).Value = CCCHPdata(cnt).AnsTJY.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsTJYB, DbType.Double).Value = CCCHPdata(cnt).AnsTJY.b
                _command.Parameters.Add(SqlQueryText.ParamAnsTJYX, DbType.Double).Value = CCCHPdata(cnt).AnsTJY.X
                _command.Parameters.Add(SqlQueryText.ParamAnsTJYPw, DbType.Double).Value = CCCHPdata(cnt).AnsTJY.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsTJYJudg, DbType.String).Value = CCCHPdata(cnt).AnsTJY.Judg

                _command.Parameters.Add(SqlQueryText.ParamAnsBJXA, DbType.Double).Value = CCCHPdata(cnt).AnsBJX.A
                _command.Parameters.Add(SqlQueryText.ParamAnsBJXN, DbType.Int32).Value = CCCHPdata(cnt).AnsBJX.n
                _command.Parameters.Add(SqlQueryText.ParamAnsBJXAw, DbType.Double).Value = CCCHPdata(cnt).AnsBJX.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsBJXB, DbType.Double).Value = CCCHPdata(cnt).AnsBJX.b
                _command.Parameters.Add(SqlQueryText.ParamAnsBJXX, DbType.Double).Value = CCCHPdata(cnt).AnsBJX.X
                _command.Parameters.Add(SqlQueryText.ParamAnsBJXPw, DbType.Double).Value = CCCHPdata(cnt).AnsBJX.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsBJXJudg, DbType.String).Value = CCCHPdata(cnt).AnsBJX.Judg

                _command.Parameters.Add(SqlQueryText.ParamAnsBJYA, DbType.Double).Value = CCCHPdata(cnt).AnsBJY.A
                _command.Parameters.Add(SqlQueryText.ParamAnsBJYN, DbType.Int32).Value = CCCHPdata(cnt).AnsBJY.n
                _command.Parameters.Add(SqlQueryText.ParamAnsBJYAw, DbType.Double).Value = CCCHPdata(cnt).AnsBJY.Aw
                _command.Parameters.Add(SqlQueryText.ParamAnsBJYB, DbType.Double).Value = CCCHPdata(cnt).AnsBJY.b
                _command.Parameters.Add(SqlQueryText.ParamAnsBJYX, DbType.Double).Value = CCCHPdata(cnt).AnsBJY.X
                _command.Parameters.Add(SqlQueryText.ParamAnsBJYPw, DbType.Double).Value = CCCHPdata(cnt).AnsBJY.Pw
                _command.Parameters.Add(SqlQueryText.ParamAnsBJYJudg, DbType.String).Value = CCCHPdata(cnt).AnsBJY.Judg

                ' The last of the 85 parameters bound for each row; its name must also appear in
                ' the statement text, or the provider cannot supply it.
                _command.Parameters.Add(SqlQueryText.ParamActiveFlag, DbType.Int16).Value = CCCHPdata(cnt).ActiveFlag

                ' The same text is set again on every pass; only the freshly bound parameter
                ' values change from row to row.
                _command.CommandText = sqlStr

                ' ExecuteNonQuery returns the number of rows affected, which is stored directly in
                ' the function result for this row and replaces the previous row's value.
                WriteCCCHP = _command.ExecuteNonQuery
                ' The result is reported as a status code rather than a count, so a positive row
                ' count becomes 0. For example, a single-row write returning 1 is reported as 0,
                ' the success value.
                If WriteCCCHP > 0 Then WriteCCCHP = 0
            Next

        Catch ex As SQLiteException
            ' A provider failure returns the SQLite error code, so callers can tell these apart
            ' from other errors. This branch does not set _lastErrorMessage, so that field keeps
            ' whatever message it held before.
            WriteCCCHP = ex.ErrorCode
        Catch ex As Exception
            ' Only failures other than SQLiteException record their message, for later reading
            ' through _lastErrorMessage.
            _lastErrorMessage = ex.Message
            ' Fixed non-zero code for any failure outside the SQLite provider; like every non-zero
            ' result, it marks the call as failed below.
            WriteCCCHP = 10000
        End Try

        ' Any non-zero result clears _succeeded; this method only ever sets it to False, never
        ' back to True, so one failed write stays recorded across later successful calls.
        If WriteCCCHP <> 0 Then
            _succeeded = False
        End If

        ' Closes the connection that the auto-open at the top opened, on both the success and the
        ' failure path, before any follow-up work runs.
        If AutoAccess Then
            Call Close()
        End If
        ' The follow-up updates run only when the result is 0, meaning no exception was caught and
        ' the last executed row did not leave a non-zero status.
        If WriteCCCHP = 0 Then
            ' Runs after the rows are written and, in auto mode, after Close, so it sees the data
            ' this call stored.
            Call UpdateJobInfo()
            ' The development flag flips the Boolean passed on: when StaChangePolyCalc1 is set,
            ' the polygon and detail arrays are written with False, and otherwise with True.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                Call WritePolygonAndDetailArrays(False)
            Else
                ' Default path when the development flag is off; both branches call the same
                ' method, differing only in this argument.
                Call WritePolygonAndDetailArrays(True)
            End If
        End If
    End Function

End Class
