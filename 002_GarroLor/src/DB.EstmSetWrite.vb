' Writes one estimate-settings record into SQLite as a single INSERT, into either the user table
' or the system table. It picks the table and, for system writes, the database file. It opens the
' connection when AutoAccess is set. It then builds the INSERT text from many fixed pieces and
' binds every field of EstmSet to the shared _command as a named parameter. It runs the INSERT and
' turns the outcome into an integer code, with 0 meaning success. It closes the connection again
' when AutoAccess is set, and calls UpdateJobInfo only after a successful write.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib
Imports sbimFile

Partial Public Class DB


    ''' <summary>
    ''' Returns 0 when one or more rows were inserted or when EstmSet is Nothing. Returns 10000 when
    ''' no row was affected or a non-SQLite exception was caught. Returns the SQLite error code for
    ''' an SQLiteException. Both failure paths also set _succeeded to False. SystemFlag = True sends
    ''' the record to the system table instead of the user table.
    ''' </summary>
    Public Function WriteEstmSet(
EstmSet As FileFormat.EstmSetxStructure,
Optional SystemFlag As Boolean = False
) As Integer

        ' Starts at 0 so that the early exit for a Nothing record reports the same value as a
        ' successful insert.
        Dim EC As Integer = 0
        Dim SQ As String

        'テーブル選択
        Dim TName As String
        ' Only the table name differs between the two modes; the SQL pieces and the parameters are
        ' the same for both tables.
        If SystemFlag Then
            TName = Queries.SqlQueryText.SystemEstmSetTableName
        Else
            TName = Queries.SqlQueryText.EstmSetTableName
        End If

        '★データベースファイルをオープンする
        If SystemFlag AndAlso (DBname = "" OrElse (Not DBname.Contains(Queries.SqlQueryText.SystemTableFileName))) Then
            ' Runs only for system writes whose DBname is empty or lacks the system table file
            ' name. DBname is a class field, so this redirect stays in effect for later calls on
            ' the same instance.
            DBname = BasicTool.TableFile
        End If
        ' With AutoAccess off, the caller must already have opened the connection, because
        ' _command is used below without any open call here.
        If AutoAccess Then Open()
        ' Called before the Nothing check, so it runs on every call, including ones that end up
        ' writing nothing.
        ExecuteSqlCommand(SystemFlag)

        '★レコードがなければ書き込みしない
        If EstmSet Is Nothing Then
            ' Closes the connection opened above before the early return, so the AutoAccess
            ' open/close pair stays balanced.
            If AutoAccess Then Close()
            Return EC
        End If

        'SQL文作成
        SQ = Queries.SqlQueryText.InsertSqlHead & TName & Queries.SqlQueryText.InsertSqlHeadTail
        ' The statement is plain concatenation, so the pieces must stay in exactly this order. The
        ' head plus TName plus its tail come first, then the numbered parts in sequence.
        SQ &= Queries.SqlQueryText.EstmSetSqlPart001
        SQ &= Queries.SqlQueryText.EstmSetSqlPart002
        SQ &= Queries.SqlQueryText.EstmSetSqlPart003
        SQ &= Queries.SqlQueryText.EstmSetSqlPart004
        SQ &= Queries.SqlQueryText.EstmSetSqlPart005
        ' SharedSqlPartA takes the slot that part 006 would hold in the numbering.
        SQ &= Queries.SqlQueryText.SharedSqlPartA
        SQ &= Queries.SqlQueryText.EstmSetSqlPart007
        SQ &= Queries.SqlQueryText.EstmSetSqlPart008
        SQ &= Queries.SqlQueryText.EstmSetSqlPart009
        SQ &= Queries.SqlQueryText.EstmSetSqlPart010
        SQ &= Queries.SqlQueryText.EstmSetSqlPart011
        SQ &= Queries.SqlQueryText.EstmSetSqlPart012
        SQ &= Queries.SqlQueryText.EstmSetSqlPart013
        SQ &= Queries.SqlQueryText.EstmSetSqlPart014
        SQ &= Queries.SqlQueryText.EstmSetSqlPart015
        SQ &= Queries.SqlQueryText.EstmSetSqlPart016
        SQ &= Queries.SqlQueryText.EstmSetSqlPart017
        SQ &= Queries.SqlQueryText.EstmSetSqlPart018
        SQ &= Queries.SqlQueryText.EstmSetSqlPart019
        SQ &= Queries.SqlQueryText.EstmSetSqlPart020
        SQ &= Queries.SqlQueryText.EstmSetSqlPart021
        SQ &= Queries.SqlQueryText.EstmSetSqlPart022
        SQ &= Queries.SqlQueryText.EstmSetSqlPart023
        SQ &= Queries.SqlQueryText.EstmSetSqlPart024
        SQ &= Queries.SqlQueryText.EstmSetSqlPart025
        SQ &= Queries.SqlQueryText.EstmSetSqlPart026
        SQ &= Queries.SqlQueryText.EstmSetSqlPart027
        SQ &= Queries.SqlQueryText.EstmSetSqlPart028
        SQ &= Queries.SqlQueryText.EstmSetSqlPart029
        SQ &= Queries.SqlQueryText.EstmSetSqlPart030
        SQ &= Queries.SqlQueryText.EstmSetSqlPart031
        SQ &= Queries.SqlQueryText.EstmSetSqlPart032
        SQ &= Queries.SqlQueryText.EstmSetSqlPart033
        SQ &= Queries.SqlQueryText.EstmSetSqlPart034
        SQ &= Queries.SqlQueryText.EstmSetSqlPart035
        SQ &= Queries.SqlQueryText.EstmSetSqlPart036
        SQ &= Queries.SqlQueryText.EstmSetSqlPart037
        ' SharedSqlPartB takes the slot of part 038 in the numbering.
        SQ &= Queries.SqlQueryText.SharedSqlPartB
        SQ &= Queries.SqlQueryText.EstmSetSqlPart039
        SQ &= Queries.SqlQueryText.EstmSetSqlPart040
        SQ &= Queries.SqlQueryText.EstmSetSqlPart041
        SQ &= Queries.SqlQueryText.EstmSetSqlPart042
        SQ &= Queries.SqlQueryText.EstmSetSqlPart043
        SQ &= Queries.SqlQueryText.EstmSetSqlPart044
        SQ &= Queries.SqlQueryText.EstmSetSqlPart045
        SQ &= Queries.SqlQueryText.EstmSetSqlPart046
        SQ &= Queries.SqlQueryText.EstmSetSqlPart047
        SQ &= Queries.SqlQueryText.EstmSetSqlPart048
        SQ &= Queries.SqlQueryText.EstmSetSqlPart049
        SQ &= Queries.SqlQueryText.EstmSetSqlPart050
        SQ &= Queries.SqlQueryText.EstmSetSqlPart051
        SQ &= Queries.SqlQueryText.EstmSetSqlPart052
        SQ &= Queries.SqlQueryText.EstmSetSqlPart053
        ' InsertSqlMiddle takes the slot of part 054. It separates the pieces before it from parts
        ' 055 to 107 after it.
        SQ &= Queries.SqlQueryText.InsertSqlMiddle
        SQ &= Queries.SqlQueryText.EstmSetSqlPart055
        SQ &= Queries.SqlQueryText.EstmSetSqlPart056
        SQ &= Queries.SqlQueryText.EstmSetSqlPart057
        SQ &= Queries.SqlQueryText.EstmSetSqlPart058
        SQ &= Queries.SqlQueryText.EstmSetSqlPart059
        SQ &= Queries.SqlQueryText.EstmSetSqlPart060
        SQ &= Queries.SqlQueryText.EstmSetSqlPart061
        SQ &= Queries.SqlQueryText.EstmSetSqlPart062
        SQ &= Queries.SqlQueryText.EstmSetSqlPart063
        SQ &= Queries.SqlQueryText.EstmSetSqlPart064
        SQ &= Queries.SqlQueryText.EstmSetSqlPart065
        SQ &= Queries.SqlQueryText.EstmSetSqlPart066
        SQ &= Queries.SqlQueryText.EstmSetSqlPart067
        SQ &= Queries.SqlQueryText.EstmSetSqlPart068
        SQ &= Queries.SqlQueryText.EstmSetSqlPart069
        SQ &= Queries.SqlQueryText.EstmSetSqlPart070
        SQ &= Queries.SqlQueryText.EstmSetSqlPart071
        SQ &= Queries.SqlQueryText.EstmSetSqlPart072
        SQ &= Queries.SqlQueryText.EstmSetSqlPart073
        SQ &= Queries.SqlQueryText.EstmSetSqlPart074
        SQ &= Queries.SqlQueryText.EstmSetSqlPart075
        SQ &= Queries.SqlQueryText.EstmSetSqlPart076
        SQ &= Queries.SqlQueryText.EstmSetSqlPart077
        SQ &= Queries.SqlQueryText.EstmSetSqlPart078
        SQ &= Queries.SqlQueryText.EstmSetSqlPart079
        SQ &= Queries.SqlQueryText.EstmSetSqlPart080
        SQ &= Queries.SqlQueryText.EstmSetSqlPart081
        SQ &= Queries.SqlQueryText.EstmSetSqlPart082
        SQ &= Queries.SqlQueryText.EstmSetSqlPart083
        SQ &= Queries.SqlQueryText.EstmSetSqlPart084
        SQ &= Queries.SqlQueryText.EstmSetSqlPart085
        SQ &= Queries.SqlQueryText.EstmSetSqlPart086
        SQ &= Queries.SqlQueryText.EstmSetSqlPart087
        SQ &= Queries.SqlQueryText.EstmSetSqlPart088
        SQ &= Queries.SqlQueryText.EstmSetSqlPart089
        SQ &= Queries.SqlQueryText.EstmSetSqlPart090
        SQ &= Queries.SqlQueryText.EstmSetSqlPart091
        SQ &= Queries.SqlQueryText.EstmSetSqlPart092
        SQ &= Queries.SqlQueryText.EstmSetSqlPart093
        SQ &= Queries.SqlQueryText.EstmSetSqlPart094
        SQ &= Queries.SqlQueryText.EstmSetSqlPart095
        SQ &= Queries.SqlQueryText.EstmSetSqlPart096
        SQ &= Queries.SqlQueryText.EstmSetSqlPart097
        SQ &= Queries.SqlQueryText.EstmSetSqlPart098
        SQ &= Queries.SqlQueryText.EstmSetSqlPart099
        SQ &= Queries.SqlQueryText.EstmSetSqlPart100
        SQ &= Queries.SqlQueryText.EstmSetSqlPart101
        SQ &= Queries.SqlQueryText.EstmSetSqlPart102
        SQ &= Queries.SqlQueryText.EstmSetSqlPart103
        SQ &= Queries.SqlQueryText.EstmSetSqlPart104
        SQ &= Queries.SqlQueryText.EstmSetSqlPart105
        SQ &= Queries.SqlQueryText.EstmSetSqlPart106
        SQ &= Queries.SqlQueryText.EstmSetSqlPart107

        ' SQ holds only text; no field value is spliced into it. Every value reaches the database
        ' through the parameters bound below.
        Try
            '★値を設定

            _command.Parameters.Clear()

            ' _command is a shared field reused by other writes, so its Parameters collection is
            ' cleared first. Without that, parameters left from an earlier statement would stay
            ' attached. Each parameter name constant must match a placeholder in the assembled SQ.
            ' Flags are bound as Int16, areas, lengths and counts as Double.
            _command.Parameters.Add(Queries.SqlQueryText.ParamHasiHariDuplicateFlag, DbType.Int16).Value = EstmSet.Conc.Hasi.HariDuplicateFlag
            _command.Parameters.Add(Queries.SqlQueryText.ParamHasiHariDuplicateArea, DbType.Double).Value = EstmSet.Conc.Hasi.HariDuplicateArea
            _command.Parameters.Add(Queries.SqlQueryText.ParamHasiKabeDuplicateFlag, DbType.Int16).Value = EstmSet.Conc.Hasi.KabeDuplicateFlag
            _command.Parameters.Add(Queries.SqlQueryText.ParamHasiKabeDuplicateArea, DbType.Double).Value = EstmSet.Conc.Hasi.KabeDuplicateArea
            _command.Parameters.Add(Queries.SqlQueryText.ParamHariKabeDuplicateFlag, DbType.Int16).Value = EstmSet.Conc.Hari.KabeDuplicateFlag
            _command.Parameters.Add(Queries.SqlQueryText.ParamHariKabeDuplicateArea, DbType.Double).Value = EstmSet.Conc.Hari.KabeDuplicateArea
            _command.Parameters.Add(Queries.SqlQueryText.ParamHariSlabDuplicateFlag, DbType.Int16).Value = EstmSet.Conc.Hari.SlabDuplicateFlag
            _command.Parameters.Add(Queries.SqlQueryText.ParamHariSlabDuplicateArea, DbType.Double).Value = EstmSet.Conc.Hari.SlabDuplicateArea
            _command.Parameters.Add(Queries.SqlQueryText.ParamKabeFormworkOpenFlag, DbType.Int16).Value = EstmSet.Conc.KabeFormwork.OpenFlag
            _command.Parameters.Add(Queries.SqlQueryText.ParamKabeFormworkOpenArea, DbType.Double).Value = EstmSet.Conc.KabeFormwork.OpenArea
            _command.Parameters.Add(Queries.SqlQueryText.ParamKabeVolumeOpenFlag, DbType.Int16).Value = EstmSet.Conc.KabeVolume.OpenFlag
            _command.Parameters.Add(Queries.SqlQueryText.ParamKabeVolumeOpenVolume, DbType.Double).Value = EstmSet.Conc.KabeVolume.OpenVolume
            ' The KEI values here and in each Tugite group are the only String parameters.
            _command.Parameters.Add(Queries.SqlQueryText.ParamTeishakuKEI, DbType.String).Value = EstmSet.Rebar.Teishaku.KEI
            _command.Parameters.Add(Queries.SqlQueryText.ParamTeishakuLength1, DbType.Double).Value = EstmSet.Rebar.Teishaku.Length1
            _command.Parameters.Add(Queries.SqlQueryText.ParamTeishakuLength2, DbType.Double).Value = EstmSet.Rebar.Teishaku.Length2
            _command.Parameters.Add(Queries.SqlQueryText.ParamHoopStpType, DbType.Int16).Value = EstmSet.Rebar.HoopStpType
            ' Default_, GGG and FGG each bind eight values: OneNum, LengLength, LengNum and the
            ' Futo and Hoso sets. BBB and FBB below bind only the five Futo and Hoso values.
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultOneNum, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.OneNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultLengLength, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.LengLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultLengNum, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.LengNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultFutoKEI, DbType.String).Value = EstmSet.Rebar.Tugite.Default_.FutoKEI
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultFutoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.FutoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultFutoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.FutoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultHosoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.HosoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamDefaultHosoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.Default_.HosoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGOneNum, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.OneNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGLengLength, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.LengLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGLengNum, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.LengNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGFutoKEI, DbType.String).Value = EstmSet.Rebar.Tugite.GGG.FutoKEI
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGFutoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.FutoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGFutoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.FutoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGHosoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.HosoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamGGGHosoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.GGG.HosoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGOneNum, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.OneNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGLengLength, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.LengLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGLengNum, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.LengNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGFutoKEI, DbType.String).Value = EstmSet.Rebar.Tugite.FGG.FutoKEI
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGFutoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.FutoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGFutoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.FutoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGHosoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.HosoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamFGGHosoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.FGG.HosoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamBBBFutoKEI, DbType.String).Value = EstmSet.Rebar.Tugite.BBB.FutoKEI
            _command.Parameters.Add(Queries.SqlQueryText.ParamBBBFutoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.BBB.FutoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamBBBFutoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.BBB.FutoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamBBBHosoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.BBB.HosoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamBBBHosoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.BBB.HosoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamFBBFutoKEI, DbType.String).Value = EstmSet.Rebar.Tugite.FBB.FutoKEI
            _command.Parameters.Add(Queries.SqlQueryText.ParamFBBFutoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.FBB.FutoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamFBBFutoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.FBB.FutoNum
            _command.Parameters.Add(Queries.SqlQueryText.ParamFBBHosoLength, DbType.Double).Value = EstmSet.Rebar.Tugite.FBB.HosoLength
            _command.Parameters.Add(Queries.SqlQueryText.ParamFBBHosoNum, DbType.Double).Value = EstmSet.Rebar.Tugite.FBB.HosoNum
            ' The two Steel values are bound as Int16 like the other flag columns.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSteelHariOsae, DbType.Int16).Value = EstmSet.Steel.HariOsae
            _command.Parameters.Add(Queries.SqlQueryText.ParamSteelKobariOsae, DbType.Int16).Value = EstmSet.Steel.KobariOsae
            ' CapUseType belongs to Rebar but is added last. Binding is by name, so its place in
            ' the collection does not have to follow the group order.
            _command.Parameters.Add(Queries.SqlQueryText.ParamCapUseType, DbType.Int16).Value = EstmSet.Rebar.CapUseType
            ' The command text is set after the parameters. The two are independent on the command
            ' object, so this order is harmless.
            _command.CommandText = SQ

            ' ExecuteNonQuery returns the number of affected rows. That count goes into EC only
            ' briefly before it is turned into a status code.
            EC = _command.ExecuteNonQuery

            ' A normal single-row insert returns 1, giving EC = 0. A result of 0 rows is treated
            ' as a failure and mapped to 10000.
            If 0 < EC Then
                EC = 0
            Else
                _succeeded = False : EC = 10000
            End If

        Catch ex As SQLiteException
            ' Passes the SQLite error code back to the caller. _lastErrorMessage is not changed in
            ' this branch.
            EC = ex.ErrorCode : _succeeded = False
        Catch ex As Exception
            ' Any other exception lands here and is reported as 10000, with its message stored.
            ' That includes a NullReferenceException from a missing sub-object such as
            ' EstmSet.Conc or EstmSet.Rebar.Tugite.GGG.
            _lastErrorMessage = ex.Message : EC = 10000 : _succeeded = False
        End Try

        ' Both Catch branches swallow their exceptions, so this Close runs after success and after
        ' failure alike. After it, UpdateJobInfo runs only when EC is 0, and with AutoAccess set
        ' it runs after this method's connection has been closed.
        If AutoAccess Then Close()

        '★緊急避難用
        If EC = 0 Then UpdateJobInfo()

        ' Callers can tell success from failure only by this code being 0. An EstmSet of Nothing
        ' also returns 0, even though no row was written.
        Return EC

    End Function

End Class
