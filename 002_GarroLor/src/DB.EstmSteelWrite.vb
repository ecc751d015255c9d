' Writes steel quantity rows into the material-aggregation table of a SQLite database, as part of
' the partial class DB. WriteEstmSteel first optionally opens the connection and makes sure the
' default tables exist. It then builds one parameterized INSERT text from Queries.SqlQueryText
' fragments, and binds and executes that text once per array element from index 1 upward on the
' shared _command. The loop stops at the first row that inserts nothing or throws, and the
' resulting code decides whether the shared _succeeded flag is cleared and whether UpdateJobInfo
' runs. When AutoAccess is set the method opens and closes the connection itself; otherwise it
' relies on a connection already opened by the caller.
Imports System.Data.SQLite

Partial Public Class DB



#Region " 材料集計DB "
    ''' <summary>
    ''' 材料集計DBに書き込む
    ''' </summary>
    ''' <param name="wdata">鉄骨数量データ</param>
    ''' <returns>0:正常　10000:異常</returns>
    Public Function WriteEstmSteel(wdata() As FileFormat.EstmSteelxStructure) As Integer

        ' After the loop this holds 0 or the first failing row's result, or the error code from a
        ' catch. Callers should treat any nonzero value as failure, because the SQLite catch below
        ' can return codes other than 10000.
        Dim ret As Integer = 0
        ' The job id is fetched once and concatenated into the statement text further down rather
        ' than bound as a parameter, so every row written by one call carries the same job id.
        Dim jobid As String = Queries.SqlQueryText.JobID()

        ' Open and CreateDefaultTable sit outside the Try below, so an exception from either
        ' reaches the caller directly and the Close at the end of the method is not reached.
        If AutoAccess Then Open()

        ' Called before the empty-input check, so it runs even when there turn out to be no rows
        ' to write.
        CreateDefaultTable()

        ' The array is treated as 1-based and element 0 is never written, so Nothing or an array
        ' whose upper bound is 0 counts as empty. Example: UBound 0 returns here with no insert,
        ' while UBound 3 goes on to write elements 1, 2 and 3.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            ' The early exit still closes a connection opened above and returns 0, but it leaves
            ' _succeeded untouched and does not call UpdateJobInfo.
            If AutoAccess Then Close()
            Return ret
        End If

        ' insert文生成
        Dim insstr As String = Queries.SqlQueryText.EstmSteelxTable()
        ' The job id is placed between the table fragment and the JobIDValue fragment. The whole
        ' INSERT text is assembled only once here and reused unchanged for every row, with only
        ' the bound parameter values differing between executions.
        insstr &= jobid & Queries.SqlQueryText.JobIDValue()

        'FIELD
        insstr = insstr & Queries.SqlQueryText.ColID()                       '_ID 
        ' The column fragments in this block and the value fragments after ValuesClause must keep
        ' the same count and order, because the INSERT pairs the nth column with the nth value.
        ' Adding a field therefore means adding a Col fragment, a Val fragment and a
        ' Parameters.Add line together.
        insstr = insstr & Queries.SqlQueryText.ColBuzaiType()                '_BUZAI_TYPE 
        insstr = insstr & Queries.SqlQueryText.ColFugo()                     '_FUGO
        insstr = insstr & Queries.SqlQueryText.ColKai()                      '_KAI
        insstr = insstr & Queries.SqlQueryText.ColX1()                       '_X1
        insstr = insstr & Queries.SqlQueryText.ColY1()                       '_Y1
        insstr = insstr & Queries.SqlQueryText.ColX2()                       '_X2
        insstr = insstr & Queries.SqlQueryText.ColY2()                       '_Y2
        insstr = insstr & Queries.SqlQueryText.ColOffset_X1()                '_Offset_X1
        insstr = insstr & Queries.SqlQueryText.ColOffset_Y1()                '_Offset_Y1
        insstr = insstr & Queries.SqlQueryText.ColOffset_X2()                '_Offset_X2
        insstr = insstr & Queries.SqlQueryText.ColOffset_Y2()                '_Offset_Y2
        insstr = insstr & Queries.SqlQueryText.ColDanmen_Keijyo()            '_Danmen_Keijyo
        insstr = insstr & Queries.SqlQueryText.ColDanmen_Sunpo()             '_Danmen_Sunpo
        insstr = insstr & Queries.SqlQueryText.ColDanmen_Area()              '_Danmen_Area
        insstr = insstr & Queries.SqlQueryText.ColMate()                     '_Mate
        insstr = insstr & Queries.SqlQueryText.ColLeng()                     '_Leng
        insstr = insstr & Queries.SqlQueryText.ColLLFlag()                   '_LLFlag
        insstr = insstr & Queries.SqlQueryText.ColNN()                       '_NN
        insstr = insstr & Queries.SqlQueryText.ColWeightUnit()               '_WeightUnit
        insstr = insstr & Queries.SqlQueryText.ColWeightHon()                '_WeightHon
        insstr = insstr & Queries.SqlQueryText.ColWeight()                   '_Weight
        insstr = insstr & Queries.SqlQueryText.ColSigu_S()                   '_Sigu_S
        insstr = insstr & Queries.SqlQueryText.ColSigu_E()                   '_Sigu_E
        insstr = insstr & Queries.SqlQueryText.ColTugitebozai_Hoko()         '_Tugitebozai_Hoko
        insstr = insstr & Queries.SqlQueryText.ColTugitebozai_Sunpo()        '_Tugitebozai_Sunpo
        insstr = insstr & Queries.SqlQueryText.ColTugitebozai_h3()           '_Tugitebozai_h3
        insstr = insstr & Queries.SqlQueryText.ColTugitebozai_h4()           '_Tugitebozai_h4
        insstr = insstr & Queries.SqlQueryText.ColTugitebozai_Mate()         '_Tugitebozai_Mate
        'F_PLATE_TUGITE
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanOut_Sunpo()        '_Tugiteplate_FlanOut_Sunpo
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanOut_t()            '_Tugiteplate_FlanOut_t
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanOut_Mate()         '_Tugiteplate_FlanOut_Mate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanOut_WeiPlate()     '_Tugiteplate_FlanOut_WeiPlate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanOut_NN()           '_Tugiteplate_FlanOut_NN
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanOut_Weight()       '_Tugiteplate_FlanOut_Weight
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanIn_Sunpo()         '_Tugiteplate_FlanIn_Sunpo
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanIn_t()             '_Tugiteplate_FlanIn_t
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanIn_Mate()          '_Tugiteplate_FlanIn_Mate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanIn_WeiPlate()      '_Tugiteplate_FlanIn_WeiPlate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanIn_NN()            '_Tugiteplate_FlanIn_NN
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_FlanIn_Weight()        '_Tugiteplate_FlanIn_Weight
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_web_Sunpo()            '_Tugiteplate_web_Sunpo
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_web_t()                '_Tugiteplate_web_t
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_web_Mate()             '_Tugiteplate_web_Mate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_web_WeiPlate()         '_Tugiteplate_web_WeiPlate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_web_NN()               '_Tugiteplate_web_NN
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_web_Weight()           '_Tugiteplate_web_Weight
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_webH4_Sunpo()          '_Tugiteplate_webH4_Sunpo
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_webH4_t()              '_Tugiteplate_webH4_t
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_webH4_Mate()           '_Tugiteplate_webH4_Mate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_webH4_WeiPlate()       '_Tugiteplate_webH4_WeiPlate
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_webH4_NN()             '_Tugiteplate_webH4_NN
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_webH4_Weight()         '_Tugiteplate_webH4_Weight
        insstr = insstr & Queries.SqlQueryText.ColTugiteplate_OneSetWeight()         '_Tugiteplate_OneSetWeight
        'F_BOLT_TUGITE
        insstr = insstr & Queries.SqlQueryText.ColFlan_Kei()                 '_Flan_Kei,
        insstr = insstr & Queries.SqlQueryText.ColFlan_KubiLen()             '_Flan_KubiLen,
        insstr = insstr & Queries.SqlQueryText.ColFlan_Mate()                '_Flan_Mate,
        insstr = insstr & Queries.SqlQueryText.ColFlan_Matrix()              '_Flan_Matrix,
        insstr = insstr & Queries.SqlQueryText.ColFlan_MatrixFlag()          '_Flan_MatrixFlag,
        ' Ends the flange bolt group. The web and webH4 groups that follow list the same six
        ' columns in the same order.
        insstr = insstr & Queries.SqlQueryText.ColFlan_NN()
        insstr = insstr & Queries.SqlQueryText.ColWeb_Kei()                  '_Web_Kei,
        insstr = insstr & Queries.SqlQueryText.ColWeb_KubiLen()              '_Web_KubiLen,
        insstr = insstr & Queries.SqlQueryText.ColWeb_Mate()                 '_Web_Mate,
        insstr = insstr & Queries.SqlQueryText.ColWeb_Matrix()               '_Web_Matrix,
        insstr = insstr & Queries.SqlQueryText.ColWeb_MatrixFlag()           '_Web_MatrixFlag,
        insstr = insstr & Queries.SqlQueryText.ColWeb_NN()
        insstr = insstr & Queries.SqlQueryText.ColWebH4_Kei()                '_WebH4_Kei,
        insstr = insstr & Queries.SqlQueryText.ColWebH4_KubiLen()            '_WebH4_KubiLen,
        insstr = insstr & Queries.SqlQueryText.ColWebH4_Mate()               '_WebH4_Mate,
        insstr = insstr & Queries.SqlQueryText.ColWebH4_Matrix()             '_WebH4_Matrix,
        insstr = insstr & Queries.SqlQueryText.ColWebH4_MatrixFlag()         '_WebH4_MatrixFlag,
        ' Last column of the list; nothing may be appended between here and ValuesClause except
        ' further columns that also get a matching Val fragment.
        insstr = insstr & Queries.SqlQueryText.ColWebH4_NN()
        'VALUES
        insstr = insstr & Queries.SqlQueryText.ValuesClause()
        ' One value fragment per column above, in exactly the same order from ID through WebH4_NN.
        insstr = insstr & Queries.SqlQueryText.ValID()
        insstr = insstr & Queries.SqlQueryText.ValBuzaiType()
        insstr = insstr & Queries.SqlQueryText.ValFugo()
        insstr = insstr & Queries.SqlQueryText.ValKai()
        insstr = insstr & Queries.SqlQueryText.ValX1()
        insstr = insstr & Queries.SqlQueryText.ValY1()
        insstr = insstr & Queries.SqlQueryText.ValX2()
        insstr = insstr & Queries.SqlQueryText.ValY2()
        insstr = insstr & Queries.SqlQueryText.ValOffset_X1()
        insstr = insstr & Queries.SqlQueryText.ValOffset_Y1()
        insstr = insstr & Queries.SqlQueryText.ValOffset_X2()
        insstr = insstr & Queries.SqlQueryText.ValOffset_Y2()
        insstr = insstr & Queries.SqlQueryText.ValDanmen_Keijyo()
        insstr = insstr & Queries.SqlQueryText.ValDanmen_Sunpo()
        insstr = insstr & Queries.SqlQueryText.ValDanmen_Area()
        insstr = insstr & Queries.SqlQueryText.ValMate()
        insstr = insstr & Queries.SqlQueryText.ValLeng()
        insstr = insstr & Queries.SqlQueryText.ValLLFlag()
        insstr = insstr & Queries.SqlQueryText.ValNN()
        insstr = insstr & Queries.SqlQueryText.ValWeightUnit()
        insstr = insstr & Queries.SqlQueryText.ValWeightHon()
        insstr = insstr & Queries.SqlQueryText.ValWeight()
        insstr = insstr & Queries.SqlQueryText.ValSigu_S()
        insstr = insstr & Queries.SqlQueryText.ValSigu_E()
        insstr = insstr & Queries.SqlQueryText.ValTugitebozai_Hoko()
        insstr = insstr & Queries.SqlQueryText.ValTugitebozai_Sunpo()
        insstr = insstr & Queries.SqlQueryText.ValTugitebozai_h3()
        insstr = insstr & Queries.SqlQueryText.ValTugitebozai_h4()
        insstr = insstr & Queries.SqlQueryText.ValTugitebozai_Mate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanOut_Sunpo()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanOut_t()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanOut_Mate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanOut_WeiPlate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanOut_NN()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanOut_Weight()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanIn_Sunpo()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanIn_t()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanIn_Mate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanIn_WeiPlate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanIn_NN()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_FlanIn_Weight()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_web_Sunpo()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_web_t()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_web_Mate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_web_WeiPlate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_web_NN()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_web_Weight()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_webH4_Sunpo()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_webH4_t()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_webH4_Mate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_webH4_WeiPlate()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_webH4_NN()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_webH4_Weight()
        insstr = insstr & Queries.SqlQueryText.ValTugiteplate_OneSetWeight()
        insstr = insstr & Queries.SqlQueryText.ValFlan_Kei()
        insstr = insstr & Queries.SqlQueryText.ValFlan_KubiLen()
        insstr = insstr & Queries.SqlQueryText.ValFlan_Mate()
        insstr = insstr & Queries.SqlQueryText.ValFlan_Matrix()
        insstr = insstr & Queries.SqlQueryText.ValFlan_MatrixFlag()
        insstr = insstr & Queries.SqlQueryText.ValFlan_NN()
        insstr = insstr & Queries.SqlQueryText.ValWeb_Kei()
        insstr = insstr & Queries.SqlQueryText.ValWeb_KubiLen()
        insstr = insstr & Queries.SqlQueryText.ValWeb_Mate()
        insstr = insstr & Queries.SqlQueryText.ValWeb_Matrix()
        insstr = insstr & Queries.SqlQueryText.ValWeb_MatrixFlag()
        insstr = insstr & Queries.SqlQueryText.ValWeb_NN()
        insstr = insstr & Queries.SqlQueryText.ValWebH4_Kei()
        insstr = insstr & Queries.SqlQueryText.ValWebH4_KubiLen()
        insstr = insstr & Queries.SqlQueryText.ValWebH4_Mate()
        insstr = insstr & Queries.SqlQueryText.ValWebH4_Matrix()
        insstr = insstr & Queries.SqlQueryText.ValWebH4_MatrixFlag()
        ' The statement text is complete at this point and is not modified inside the loop.
        insstr = insstr & Queries.SqlQueryText.ValWebH4_NN()

        ' Only per-row binding and execution are covered by this Try. Rows already inserted before
        ' a failure are not removed by this method.
        Try
            ' Starts at 1 to skip element 0, matching the emptiness check above. It runs up to
            ' UBound inclusive, so an array with upper bound 3 gives three executions.
            For i As Integer = 1 To UBound(wdata)

                ' _command is a shared object, so clearing first keeps the previous row's
                ' parameters, or any left by other code using _command, from staying in the
                ' collection alongside this row's values.
                _command.Parameters.Clear()

                ' Values are added by name, each name taken from Queries.SqlQueryText, and each
                ' name has to correspond to the placeholder its Val fragment puts into insstr. The
                ' DbType chosen on each line sets how the value is passed: Int32 for ID and the NN
                ' counts, Int16 for BuzaiType, Kai, X1 to Y2, LLFlag, Sigu, Hoko and the
                ' MatrixFlag fields, Double for measures and weights, and String for text fields.
                _command.Parameters.Add(Queries.SqlQueryText.ID(), DbType.Int32).Value = wdata(i).ID
                _command.Parameters.Add(Queries.SqlQueryText.BuzaiType(), DbType.Int16).Value = wdata(i).BuzaiType
                _command.Parameters.Add(Queries.SqlQueryText.Fugo(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(Queries.SqlQueryText.Kai(), DbType.Int16).Value = wdata(i).Kai
                _command.Parameters.Add(Queries.SqlQueryText.X1(), DbType.Int16).Value = wdata(i).X1
                _command.Parameters.Add(Queries.SqlQueryText.Y1(), DbType.Int16).Value = wdata(i).Y1
                _command.Parameters.Add(Queries.SqlQueryText.X2(), DbType.Int16).Value = wdata(i).X2
                _command.Parameters.Add(Queries.SqlQueryText.Y2(), DbType.Int16).Value = wdata(i).Y2
                ' Nested members such as Offset, Sigu, TugiteBozai, TugitePlate and TugiteBolt are
                ' flattened here into separate columns, one parameter per leaf field.
                _command.Parameters.Add(Queries.SqlQueryText.Offset_X1(), DbType.Double).Value = wdata(i).Offset.X1
                _command.Parameters.Add(Queries.SqlQueryText.Offset_Y1(), DbType.Double).Value = wdata(i).Offset.Y1
                _command.Parameters.Add(Queries.SqlQueryText.Offset_X2(), DbType.Double).Value = wdata(i).Offset.X2
                _command.Parameters.Add(Queries.SqlQueryText.Offset_Y2(), DbType.Double).Value = wdata(i).Offset.Y2
                _command.Parameters.Add(Queries.SqlQueryText.Danmen_Keijyo(), DbType.String).Value = wdata(i).Danmen_Keijyo
                _command.Parameters.Add(Queries.SqlQueryText.Danmen_Sunpo(), DbType.String).Value = wdata(i).Danmen_Sunpo
                _command.Parameters.Add(Queries.SqlQueryText.Danmen_Area(), DbType.Double).Value = wdata(i).Danmen_Area
                _command.Parameters.Add(Queries.SqlQueryText.Mate(), DbType.String).Value = wdata(i).Mate
                _command.Parameters.Add(Queries.SqlQueryText.Leng(), DbType.Double).Value = wdata(i).Leng
                _command.Parameters.Add(Queries.SqlQueryText.LLFlag(), DbType.Int16).Value = wdata(i).LLFlag
                _command.Parameters.Add(Queries.SqlQueryText.NN(), DbType.Int32).Value = wdata(i).NN
                _command.Parameters.Add(Queries.SqlQueryText.WeightUnit(), DbType.Double).Value = wdata(i).WeightUnit
                _command.Parameters.Add(Queries.SqlQueryText.WeightHon(), DbType.Double).Value = wdata(i).WeightHon
                _command.Parameters.Add(Queries.SqlQueryText.Weight(), DbType.Double).Value = wdata(i).Weight
                _command.Parameters.Add(Queries.SqlQueryText.Sigu_S(), DbType.Int16).Value = wdata(i).Sigu.S
                _command.Parameters.Add(Queries.SqlQueryText.Sigu_E(), DbType.Int16).Value = wdata(i).Sigu.E
                ' The five TugiteBozai fields map one-to-one onto the five Tugitebozai columns
                ' declared after Sigu_E.
                _command.Parameters.Add(Queries.SqlQueryText.Tugitebozai_Hoko(), DbType.Int16).Value = wdata(i).TugiteBozai.Hoko
                _command.Parameters.Add(Queries.SqlQueryText.Tugitebozai_Sunpo(), DbType.String).Value = wdata(i).TugiteBozai.Sunpo
                _command.Parameters.Add(Queries.SqlQueryText.Tugitebozai_h3(), DbType.Double).Value = wdata(i).TugiteBozai.h3
                _command.Parameters.Add(Queries.SqlQueryText.Tugitebozai_h4(), DbType.Double).Value = wdata(i).TugiteBozai.h4
                _command.Parameters.Add(Queries.SqlQueryText.Tugitebozai_Mate(), DbType.String).Value = wdata(i).TugiteBozai.Mate
                'F_PLATE_TUGITE
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanOut_Sunpo(), DbType.String).Value = wdata(i).TugitePlate.FlanOut.Sunpo
                ' The FlanOut, FlanIn, web and webH4 plate groups each bind the same six fields
                ' (Sunpo, t, Mate, WeiPlate, NN and Weight) with the same DbTypes. OneSetWeight is
                ' bound once from TugitePlate itself rather than from one of these groups.
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanOut_t(), DbType.Double).Value = wdata(i).TugitePlate.FlanOut.t
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanOut_Mate(), DbType.String).Value = wdata(i).TugitePlate.FlanOut.Mate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanOut_WeiPlate(), DbType.Double).Value = wdata(i).TugitePlate.FlanOut.WeiPlate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanOut_NN(), DbType.Int32).Value = wdata(i).TugitePlate.FlanOut.NN
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanOut_Weight(), DbType.Double).Value = wdata(i).TugitePlate.FlanOut.Weight
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanIn_Sunpo(), DbType.String).Value = wdata(i).TugitePlate.FlanIn.Sunpo
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanIn_t(), DbType.Double).Value = wdata(i).TugitePlate.FlanIn.t
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanIn_Mate(), DbType.String).Value = wdata(i).TugitePlate.FlanIn.Mate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanIn_WeiPlate(), DbType.Double).Value = wdata(i).TugitePlate.FlanIn.WeiPlate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanIn_NN(), DbType.Int32).Value = wdata(i).TugitePlate.FlanIn.NN
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_FlanIn_Weight(), DbType.Double).Value = wdata(i).TugitePlate.FlanIn.Weight
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_web_Sunpo(), DbType.String).Value = wdata(i).TugitePlate.web.Sunpo
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_web_t(), DbType.Double).Value = wdata(i).TugitePlate.web.t
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_web_Mate(), DbType.String).Value = wdata(i).TugitePlate.web.Mate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_web_WeiPlate(), DbType.Double).Value = wdata(i).TugitePlate.web.WeiPlate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_web_NN(), DbType.Int32).Value = wdata(i).TugitePlate.web.NN
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_web_Weight(), DbType.Double).Value = wdata(i).TugitePlate.web.Weight
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_webH4_Sunpo(), DbType.String).Value = wdata(i).TugitePlate.webH4.Sunpo
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_webH4_t(), DbType.Double).Value = wdata(i).TugitePlate.webH4.t
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_webH4_Mate(), DbType.String).Value = wdata(i).TugitePlate.webH4.Mate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_webH4_WeiPlate(), DbType.Double).Value = wdata(i).TugitePlate.webH4.WeiPlate
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_webH4_NN(), DbType.Int32).Value = wdata(i).TugitePlate.webH4.NN
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_webH4_Weight(), DbType.Double).Value = wdata(i).TugitePlate.webH4.Weight
                _command.Parameters.Add(Queries.SqlQueryText.Tugiteplate_OneSetWeight(), DbType.Double).Value = wdata(i).TugitePlate.OneSetWeight
                'F_BOLT_TUGITE
                _command.Parameters.Add(Queries.SqlQueryText.Flan_Kei(), DbType.String).Value = wdata(i).TugiteBolt.Flan.Kei
                ' The bolt groups Flan, web and webH4 each bind Kei, KubiLen, Mate, Matrix,
                ' MatrixFlag and NN. Matrix goes in as a String while MatrixFlag is a separate
                ' Int16.
                _command.Parameters.Add(Queries.SqlQueryText.Flan_KubiLen(), DbType.Double).Value = wdata(i).TugiteBolt.Flan.KubiLen
                _command.Parameters.Add(Queries.SqlQueryText.Flan_Mate(), DbType.String).Value = wdata(i).TugiteBolt.Flan.Mate
                _command.Parameters.Add(Queries.SqlQueryText.Flan_Matrix(), DbType.String).Value = wdata(i).TugiteBolt.Flan.Matrix
                _command.Parameters.Add(Queries.SqlQueryText.Flan_MatrixFlag(), DbType.Int16).Value = wdata(i).TugiteBolt.Flan.MatrixFlag
                _command.Parameters.Add(Queries.SqlQueryText.Flan_NN(), DbType.Int32).Value = wdata(i).TugiteBolt.Flan.NN
                _command.Parameters.Add(Queries.SqlQueryText.Web_Kei(), DbType.String).Value = wdata(i).TugiteBolt.web.Kei
                _command.Parameters.Add(Queries.SqlQueryText.Web_KubiLen(), DbType.Double).Value = wdata(i).TugiteBolt.web.KubiLen
                _command.Parameters.Add(Queries.SqlQueryText.Web_Mate(), DbType.String).Value = wdata(i).TugiteBolt.web.Mate
                _command.Parameters.Add(Queries.SqlQueryText.Web_Matrix(), DbType.String).Value = wdata(i).TugiteBolt.web.Matrix
                _command.Parameters.Add(Queries.SqlQueryText.Web_MatrixFlag(), DbType.Int16).Value = wdata(i).TugiteBolt.web.MatrixFlag
                _command.Parameters.Add(Queries.SqlQueryText.Web_NN(), DbType.Int32).Value = wdata(i).TugiteBolt.web.NN
                _command.Parameters.Add(Queries.SqlQueryText.WebH4_Kei(), DbType.String).Value = wdata(i).TugiteBolt.webH4.Kei
                _command.Parameters.Add(Queries.SqlQueryText.WebH4_KubiLen(), DbType.Double).Value = wdata(i).TugiteBolt.webH4.KubiLen
                _command.Parameters.Add(Queries.SqlQueryText.WebH4_Mate(), DbType.String).Value = wdata(i).TugiteBolt.webH4.Mate
                _command.Parameters.Add(Queries.SqlQueryText.WebH4_Matrix(), DbType.String).Value = wdata(i).TugiteBolt.webH4.Matrix
                _command.Parameters.Add(Queries.SqlQueryText.WebH4_MatrixFlag(), DbType.Int16).Value = wdata(i).TugiteBolt.webH4.MatrixFlag
                ' Final parameter; the set bound per row corresponds one-to-one to the column
                ' list, so a field added to one must be added to the other.
                _command.Parameters.Add(Queries.SqlQueryText.WebH4_NN(), DbType.Int32).Value = wdata(i).TugiteBolt.webH4.NN

                ' Reassigned on every pass even though the text never changes, so each execution
                ' runs the same statement with this row's parameter values.
                _command.CommandText = insstr
                ' ExecuteNonQuery returns the number of rows affected; for a single-row INSERT
                ' that succeeds this is normally 1.
                ret = _command.ExecuteNonQuery()
                ' Maps the row count onto the method's own codes: any positive count becomes 0,
                ' while zero or a negative count becomes 10000. Example: 1 affected row gives 0
                ' and the loop moves on, and 0 affected rows gives 10000.
                If ret > 0 Then
                    ret = 0
                Else
                    ret = 10000
                End If
                ' Stops at the first failing row, so later rows are not attempted. Example with
                ' UBound 3: if row 2 reports 0 rows, row 1 stays written, row 3 is skipped and
                ' 10000 is returned.
                If ret <> 0 Then Exit For
            Next i
        Catch ex As SQLiteException
            ' The provider's error code replaces ret directly, so the result can be a code other
            ' than 0 or 10000. This branch does not record _lastErrorMessage; only the general
            ' branch below does.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception keeps its message in _lastErrorMessage for later reading and is
            ' reported to the caller as 10000.
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try

        ' _succeeded is only ever cleared by this method and never set back to True, so a
        ' successful call leaves its current value unchanged.
        If ret <> 0 Then _succeeded = False

        ' Reached after both success and caught failure, so a connection opened above is closed
        ' before returning.
        If AutoAccess Then Close()
        ' UpdateJobInfo runs only when every row from 1 to UBound was written. It is called after
        ' Close, so with AutoAccess set it does not get the connection this method opened.
        If ret = 0 Then UpdateJobInfo()
        Return ret

    End Function
#End Region


End Class
