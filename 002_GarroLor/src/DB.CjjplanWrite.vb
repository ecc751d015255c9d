Imports System.Data.SQLite
Imports BasicTool

Partial Public Class DB

#Region "CJJPLAN table"

    ''' <summary>
    ''' Writes each record of CJJPLANdata as one row and returns 0 on success or a nonzero code on
    ''' failure. Element 0 is never read, so callers must put the first record at index 1. When
    ''' AutoAccess is True the connection is opened here and closed on every return path. Otherwise
    ''' the caller keeps it open. Job info and the polygon and detail arrays are rewritten only when
    ''' every row went in.
    ''' </summary>
    Public Function WriteCJJPLAN(CJJPLANdata() As FileFormat.CJJPLANxStructure) As Integer
        ' Starts at 0 so the early return for no records reports success.
        Dim Sonota As Integer = 0
        ' Open comes before ExecuteBatch and before the empty check. Under AutoAccess, a call with
        ' a Nothing or empty array still opens the connection and then closes it on the early
        ' exit. With AutoAccess False, nothing here opens the connection, so it must already be
        ' open before ExecuteBatch and the inserts run.
        If AutoAccess Then Open()

        ' This runs before the empty check, so it happens even when there is nothing to write.
        ExecuteBatch()
        ' OrElse matters here, because UBound on Nothing would throw. The array is read as
        ' 1-based. UBound 0 (only slot 0) or -1 (empty) means there is nothing to write. That case
        ' returns success, but it skips the job info and stored array updates.
        If CJJPLANdata Is Nothing OrElse UBound(CJJPLANdata) < 1 Then
            ' Keeps the AutoAccess open and close paired on the early exit.
            If AutoAccess Then Close()

            ' Sonota has not been changed yet, so this returns 0. A Nothing or empty array gives
            ' the same result as a full write of every row, and a caller cannot tell the two apart
            ' from the return value alone. _succeeded is not touched on this path.
            Return Sonota
        End If

        ' The insert statement is built once and reused for every row.
        Dim CS0 As String
        ' The fragments form one statement only when all are joined in numeric order, so none may
        ' be skipped or reordered. A column added to the statement needs a matching parameter in
        ' the loop below, and the reverse.
        CS0 = Queries.SqlQueryText.CjjPlanInsert001()
        ' Each & joins the next fragment straight onto the text so far with no space or separator,
        ' so every fragment must carry its own spacing and punctuation at its edges. This line
        ' takes fragment 002 onto 001, and the chain runs through 238 in all.
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert002()
        ' Visual Basic's & treats a Nothing operand as an empty string. A fragment method that
        ' returned Nothing would leave no trace in CS0 rather than throwing here, and the gap
        ' would only show when SQLite parses the finished statement.
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert003()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert004()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert005()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert006()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert007()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert008()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert009()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert010()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert011()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert012()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert013()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert014()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert015()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert016()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert017()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert018()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert019()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert020()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert021()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert022()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert023()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert024()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert025()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert026()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert027()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert028()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert029()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert030()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert031()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert032()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert033()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert034()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert035()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert036()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert037()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert038()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert039()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert040()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert041()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert042()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert043()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert044()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert045()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert046()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert047()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert048()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert049()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert050()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert051()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert052()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert053()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert054()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert055()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert056()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert057()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert058()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert059()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert060()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert061()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert062()
        ' CS0 is a local, so the full statement is rebuilt from all the fragments on every call of
        ' this method and is not kept between calls.
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert063()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert064()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert065()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert066()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert067()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert068()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert069()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert070()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert071()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert072()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert073()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert074()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert075()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert076()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert077()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert078()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert079()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert080()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert081()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert082()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert083()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert084()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert085()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert086()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert087()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert088()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert089()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert090()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert091()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert092()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert093()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert094()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert095()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert096()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert097()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert098()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert099()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert100()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert101()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert102()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert103()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert104()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert105()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert106()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert107()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert108()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert109()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert110()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert111()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert112()
        ' .NET strings are immutable, so each & here makes a new string holding a copy of
        ' everything built so far plus the new piece. The copying grows with the length already
        ' built, on every call.
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert113()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert114()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert115()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert116()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert117()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert118()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert119()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert120()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert121()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert122()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert123()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert124()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert125()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert126()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert127()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert128()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert129()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert130()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert131()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert132()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert133()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert134()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert135()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert136()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert137()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert138()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert139()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert140()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert141()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert142()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert143()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert144()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert145()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert146()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert147()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert148()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert149()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert150()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert151()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert152()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert153()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert154()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert155()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert156()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert157()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert158()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert159()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert160()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert161()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert162()
        ' The fragments only need to form valid SQL once all of them are joined. A single fragment
        ' may end partway through a column list or a value list, so it cannot be checked or run on
        ' its own.
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert163()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert164()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert165()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert166()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert167()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert168()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert169()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert170()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert171()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert172()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert173()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert174()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert175()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert176()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert177()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert178()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert179()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert180()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert181()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert182()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert183()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert184()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert185()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert186()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert187()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert188()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert189()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert190()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert191()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert192()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert193()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert194()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert195()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert196()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert197()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert198()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert199()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert200()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert201()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert202()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert203()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert204()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert205()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert206()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert207()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert208()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert209()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert210()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert211()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert212()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert213()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert214()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert215()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert216()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert217()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert218()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert219()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert220()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert221()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert222()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert223()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert224()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert225()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert226()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert227()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert228()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert229()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert230()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert231()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert232()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert233()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert234()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert235()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert236()
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert237()
        ' This is the last fragment, and CS0 does not change after this line. All of this building
        ' runs before the Try below, so the two Catch handlers cover only the row loop, not the
        ' building of the statement text.
        CS0 = CS0 & Queries.SqlQueryText.CjjPlanInsert238()

        ' Any exception ends the loop at the failing row. Rows before it have already been
        ' executed, and rows after it are not tried.
        Try
            ' i serves two purposes. It is the array index, and it is also the value bound to
            ' Kuno, so the stored numbers follow the loop counter directly.
            Dim i As Integer

            ' Starts at 1 to match the 1-based layout checked above.
            For i = 1 To UBound(CJJPLANdata)

                ' The same command is reused for every row. The previous row's parameters must be
                ' removed first, or each Add would put a second parameter under the same name.
                _command.Parameters.Clear()

                ' _command is a shared field of the class, and its Connection is not set anywhere
                ' in this method. It must already be tied to the open connection when
                ' ExecuteNonQuery runs. 118 parameters are added for each row. Each one is named
                ' by a Queries.SqlQueryText method, so every name must match a placeholder in CS0
                ' exactly. The DbType given with each Add decides how its value is passed: Int16
                ' for counts and flags, Double for dimensions, String for names, and Boolean for
                ' the check flags. If a record member can't be read, the exception stops the loop
                ' at that row, just as a failed insert would.
                With _command

                    ' Kuno does not come from the record. It is the array position, so rows are
                    ' numbered in array order. For example, the record at index 3 is stored with
                    ' Kuno 3, whatever it holds.
                    .Parameters.Add(Queries.SqlQueryText.ParamKuno(), DbType.Int16).Value = i  '.Kuno.ParameterName:.DbType
                    ' .KaiName.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamKaiName(), DbType.String).Value = CJJPLANdata(i).KaiName
                    ' .Fugo.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFugo(), DbType.String).Value = CJJPLANdata(i).Fugo
                    ' .prnFlag.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamPrnFlag(), DbType.Int16).Value = CJJPLANdata(i).prnFlag
                    ' .lockFlag.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamLockFlag(), DbType.Int16).Value = CJJPLANdata(i).lockFlag
                    ' .Pat.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamPat(), DbType.String).Value = CJJPLANdata(i).Pat
                    ' .XShape.KEI.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeKei(), DbType.String).Value = CJJPLANdata(i).XShape.KEI
                    '   .HH.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeHH(), DbType.Double).Value = CJJPLANdata(i).XShape.HH
                    '   .BB.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeBB(), DbType.Double).Value = CJJPLANdata(i).XShape.BB
                    '   .TW.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeTW(), DbType.Double).Value = CJJPLANdata(i).XShape.TW
                    '   .TF.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeTF(), DbType.Double).Value = CJJPLANdata(i).XShape.TF
                    '   .RR.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeRR(), DbType.Double).Value = CJJPLANdata(i).XShape.RR
                    '   .MM.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeMM(), DbType.Int16).Value = CJJPLANdata(i).XShape.MM
                    '   .h3.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeH3(), DbType.Double).Value = CJJPLANdata(i).XShape.h3
                    '   .h4.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeH4(), DbType.Double).Value = CJJPLANdata(i).XShape.h4
                    '   .BltMei.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamXShapeBltMei(), DbType.String).Value = CJJPLANdata(i).XShape.BltMei
                    ' .YShape.KEI.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeKei(), DbType.String).Value = CJJPLANdata(i).YShape.KEI
                    '   .HH.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeHH(), DbType.Double).Value = CJJPLANdata(i).YShape.HH
                    '   .BB.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeBB(), DbType.Double).Value = CJJPLANdata(i).YShape.BB
                    '   .TW.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeTW(), DbType.Double).Value = CJJPLANdata(i).YShape.TW
                    '   .TF.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeTF(), DbType.Double).Value = CJJPLANdata(i).YShape.TF
                    '   .RR.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeRR(), DbType.Double).Value = CJJPLANdata(i).YShape.RR
                    '   .MM.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeMM(), DbType.Int16).Value = CJJPLANdata(i).YShape.MM
                    '   .h3.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeH3(), DbType.Double).Value = CJJPLANdata(i).YShape.h3
                    '   .h4.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeH4(), DbType.Double).Value = CJJPLANdata(i).YShape.h4
                    '   .BltMei.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamYShapeBltMei(), DbType.String).Value = CJJPLANdata(i).YShape.BltMei
                    ' .Mritu.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamMritu(), DbType.Double).Value = CJJPLANdata(i).Mritu
                    ' .SoeZai.ParameterName:.DbType
                    ' .BltZai.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamSoeZai(), DbType.Int16).Value = CJJPLANdata(i).SoeZai
                    ' BltZai is a single value for the whole row and is bound as a string. The
                    ' bolt names bound above are kept per shape, in XShape.BltMei and
                    ' YShape.BltMei, but this value is not split by axis. It sits between SoeZai
                    ' and the FranX group in the add order.
                    .Parameters.Add(Queries.SqlQueryText.ParamBltZai(), DbType.String).Value = CJJPLANdata(i).BltZai
                    '   .FranX.Blt_nf.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXBltNf(), DbType.Int16).Value = CJJPLANdata(i).FranX.Blt_nf
                    ' .FranX.Blt_mf.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXBltMf(), DbType.Int16).Value = CJJPLANdata(i).FranX.Blt_mf
                    '   .FranX.KubiLen.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXKubiLen(), DbType.Double).Value = CJJPLANdata(i).FranX.KubiLen
                    ' .FranX.g1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXG1(), DbType.Double).Value = CJJPLANdata(i).FranX.g1
                    ' .FranX.g2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXG2(), DbType.Double).Value = CJJPLANdata(i).FranX.g2
                    ' .FranX.PIT.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPit(), DbType.Double).Value = CJJPLANdata(i).FranX.PIT
                    ' .FranX.Aki.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXAki(), DbType.Double).Value = CJJPLANdata(i).FranX.Aki
                    ' .FranX.chidori.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXChidori(), DbType.Int16).Value = CJJPLANdata(i).FranX.chidori
                    ' .FranX.pl_Atu1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPlAtu1(), DbType.Double).Value = CJJPLANdata(i).FranX.pl_Atu1
                    ' .FranX.pl_Wid1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPlWid1(), DbType.Double).Value = CJJPLANdata(i).FranX.pl_Wid1
                    ' .FranX.pl_Len1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPlLen1(), DbType.Double).Value = CJJPLANdata(i).FranX.pl_Len1
                    ' .FranX.pl_Atu2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPlAtu2(), DbType.Double).Value = CJJPLANdata(i).FranX.pl_Atu2
                    ' .FranX.pl_Wid2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPlWid2(), DbType.Double).Value = CJJPLANdata(i).FranX.pl_Wid2
                    ' .FranX.pl_Len2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranXPlLen2(), DbType.Double).Value = CJJPLANdata(i).FranX.pl_Len2
                    '   .WebX1.Blt_mw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1BltMw(), DbType.Int16).Value = CJJPLANdata(i).WebX1.Blt_mw
                    ' .WebX1.Blt_nw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1BltNw(), DbType.Int16).Value = CJJPLANdata(i).WebX1.Blt_nw
                    ' .WebX1.KubiLen.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1KubiLen(), DbType.Double).Value = CJJPLANdata(i).WebX1.KubiLen
                    ' .WebX1.Pc.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1Pc(), DbType.Double).Value = CJJPLANdata(i).WebX1.Pc
                    ' .WebX1.pL.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1PL(), DbType.Double).Value = CJJPLANdata(i).WebX1.pL
                    ' .WebX1.Aki.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1Aki(), DbType.Double).Value = CJJPLANdata(i).WebX1.Aki
                    ' .WebX1.Aki0.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1Aki0(), DbType.Double).Value = CJJPLANdata(i).WebX1.Aki0
                    ' .WebX1.pl_Atu.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1PlAtu(), DbType.Double).Value = CJJPLANdata(i).WebX1.pl_Atu
                    ' .WebX1.pl_Wid.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1PlWid(), DbType.Double).Value = CJJPLANdata(i).WebX1.pl_Wid
                    ' .WebX1.pl_Len.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX1PlLen(), DbType.Double).Value = CJJPLANdata(i).WebX1.pl_Len
                    ' .WebX2.Blt_mw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2BltMw(), DbType.Int16).Value = CJJPLANdata(i).WebX2.Blt_mw
                    ' .WebX2.Blt_nw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2BltNw(), DbType.Int16).Value = CJJPLANdata(i).WebX2.Blt_nw
                    ' .WebX2.KubiLen.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2KubiLen(), DbType.Double).Value = CJJPLANdata(i).WebX2.KubiLen
                    ' .WebX2.Pc.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2Pc(), DbType.Double).Value = CJJPLANdata(i).WebX2.Pc
                    ' .WebX2.pL.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2PL(), DbType.Double).Value = CJJPLANdata(i).WebX2.pL
                    ' .WebX2.Aki.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2Aki(), DbType.Double).Value = CJJPLANdata(i).WebX2.Aki
                    ' .WebX2.Aki0.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2Aki0(), DbType.Double).Value = CJJPLANdata(i).WebX2.Aki0
                    ' .WebX2.pl_Atu.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2PlAtu(), DbType.Double).Value = CJJPLANdata(i).WebX2.pl_Atu
                    ' .WebX2.pl_Wid.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2PlWid(), DbType.Double).Value = CJJPLANdata(i).WebX2.pl_Wid
                    '   .WebX2.pl_Len.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebX2PlLen(), DbType.Double).Value = CJJPLANdata(i).WebX2.pl_Len
                    '   .h34xL.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH34xL(), DbType.Int16).Value = CJJPLANdata(i).h34xL
                    '   .h34xR.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH34xR(), DbType.Int16).Value = CJJPLANdata(i).h34xR
                    '   .FranY.Blt_nf.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYBltNf(), DbType.Int16).Value = CJJPLANdata(i).FranY.Blt_nf
                    ' .FranY.Blt_mf.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYBltMf(), DbType.Int16).Value = CJJPLANdata(i).FranY.Blt_mf
                    '   .FranY.KubiLen.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYKubiLen(), DbType.Double).Value = CJJPLANdata(i).FranY.KubiLen
                    ' .FranY.g1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYG1(), DbType.Double).Value = CJJPLANdata(i).FranY.g1
                    ' .FranY.g2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYG2(), DbType.Double).Value = CJJPLANdata(i).FranY.g2
                    ' .FranY.PIT.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPit(), DbType.Double).Value = CJJPLANdata(i).FranY.PIT
                    ' .FranY.Aki.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYAki(), DbType.Double).Value = CJJPLANdata(i).FranY.Aki
                    '   .FranY.chidori.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYChidori(), DbType.Int16).Value = CJJPLANdata(i).FranY.chidori
                    ' .FranY.pl_Atu1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPlAtu1(), DbType.Double).Value = CJJPLANdata(i).FranY.pl_Atu1
                    ' .FranY.pl_Wid1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPlWid1(), DbType.Double).Value = CJJPLANdata(i).FranY.pl_Wid1
                    ' .FranY.pl_Len1.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPlLen1(), DbType.Double).Value = CJJPLANdata(i).FranY.pl_Len1
                    ' .FranY.pl_Atu2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPlAtu2(), DbType.Double).Value = CJJPLANdata(i).FranY.pl_Atu2
                    ' .FranY.pl_Wid2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPlWid2(), DbType.Double).Value = CJJPLANdata(i).FranY.pl_Wid2
                    ' .FranY.pl_Len2.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamFranYPlLen2(), DbType.Double).Value = CJJPLANdata(i).FranY.pl_Len2
                    '   .WebY1.Blt_mw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1BltMw(), DbType.Int16).Value = CJJPLANdata(i).WebY1.Blt_mw
                    ' .WebY1.Blt_nw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1BltNw(), DbType.Int16).Value = CJJPLANdata(i).WebY1.Blt_nw
                    ' .WebY1.KubiLen.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1KubiLen(), DbType.Double).Value = CJJPLANdata(i).WebY1.KubiLen
                    '  .WebY1.Pc.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1Pc(), DbType.Double).Value = CJJPLANdata(i).WebY1.Pc
                    ' .WebY1.pL.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1PL(), DbType.Double).Value = CJJPLANdata(i).WebY1.pL
                    ' .WebY1.Aki.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1Aki(), DbType.Double).Value = CJJPLANdata(i).WebY1.Aki
                    ' .WebY1.Aki0.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1Aki0(), DbType.Double).Value = CJJPLANdata(i).WebY1.Aki0
                    ' .WebY1.pl_Atu.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1PlAtu(), DbType.Double).Value = CJJPLANdata(i).WebY1.pl_Atu
                    ' .WebY1.pl_Wid.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1PlWid(), DbType.Double).Value = CJJPLANdata(i).WebY1.pl_Wid
                    ' .WebY1.pl_Len.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY1PlLen(), DbType.Double).Value = CJJPLANdata(i).WebY1.pl_Len
                    ' .WebY2.Blt_mw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2BltMw(), DbType.Int16).Value = CJJPLANdata(i).WebY2.Blt_mw
                    '   .WebY2.Blt_nw.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2BltNw(), DbType.Int16).Value = CJJPLANdata(i).WebY2.Blt_nw
                    '   .WebY2.KubiLen.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2KubiLen(), DbType.Double).Value = CJJPLANdata(i).WebY2.KubiLen
                    '   .WebY2.Pc.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2Pc(), DbType.Double).Value = CJJPLANdata(i).WebY2.Pc
                    '   .WebY2.pL.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2PL(), DbType.Double).Value = CJJPLANdata(i).WebY2.pL
                    '   .WebY2.Aki.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2Aki(), DbType.Double).Value = CJJPLANdata(i).WebY2.Aki
                    '   .WebY2.Aki0.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2Aki0(), DbType.Double).Value = CJJPLANdata(i).WebY2.Aki0
                    '   .WebY2.pl_Atu.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2PlAtu(), DbType.Double).Value = CJJPLANdata(i).WebY2.pl_Atu
                    '   .WebY2.pl_Wid.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2PlWid(), DbType.Double).Value = CJJPLANdata(i).WebY2.pl_Wid
                    ' .WebY2.pl_Len.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamWebY2PlLen(), DbType.Double).Value = CJJPLANdata(i).WebY2.pl_Len
                    ' .h34yL.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH34yL(), DbType.Int16).Value = CJJPLANdata(i).h34yL
                    ' .h34yR.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH34yR(), DbType.Int16).Value = CJJPLANdata(i).h34yR
                    ' .CalFlag.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamCalFlag(), DbType.Boolean).Value = CJJPLANdata(i).CalFlag
                    ' .H97Flag.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH97Flag(), DbType.Int16).Value = CJJPLANdata(i).H97Flag
                    ' .MrituHosei.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamMrituHosei(), DbType.Double).Value = CJJPLANdata(i).MrituHosei
                    ' .AlfaJ.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamAlfaJ(), DbType.Double).Value = CJJPLANdata(i).AlfaJ
                    ' .Hantei.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamHantei(), DbType.Boolean).Value = CJJPLANdata(i).Hantei
                    ' .CalFlagX.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamCalFlagX(), DbType.Boolean).Value = CJJPLANdata(i).CalFlagX
                    ' .CalFlagY.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamCalFlagY(), DbType.Boolean).Value = CJJPLANdata(i).CalFlagY
                    ' .H97FlagX.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH97FlagX(), DbType.Int16).Value = CJJPLANdata(i).H97FlagX
                    ' .H97FlagY.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamH97FlagY(), DbType.Int16).Value = CJJPLANdata(i).H97FlagY
                    ' .MrituHoseiX.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamMrituHoseiX(), DbType.Double).Value = CJJPLANdata(i).MrituHoseiX
                    ' .MrituHoseiY.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamMrituHoseiY(), DbType.Double).Value = CJJPLANdata(i).MrituHoseiY
                    ' .AlfaJX.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamAlfaJX(), DbType.Double).Value = CJJPLANdata(i).AlfaJX
                    ' .AlfaJY.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamAlfaJY(), DbType.Double).Value = CJJPLANdata(i).AlfaJY
                    ' .HanteiX.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamHanteiX(), DbType.Boolean).Value = CJJPLANdata(i).HanteiX
                    ' .HanteiY.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamHanteiY(), DbType.Boolean).Value = CJJPLANdata(i).HanteiY
                    ' .ActiveFlag.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamActiveFlag(), DbType.Int16).Value = CJJPLANdata(i).ActiveFlag
                    ' .JCFugo.ParameterName:.DbType
                    .Parameters.Add(Queries.SqlQueryText.ParamJCFugo(), DbType.String).Value = CJJPLANdata(i).JCFugo

                End With

                ' The text is the same on every pass and is set after the row's parameters are
                ' bound.
                _command.CommandText = CS0
                ' ExecuteNonQuery returns the number of rows changed, which is 1 for one
                ' successful insert.
                Sonota = _command.ExecuteNonQuery()
                ' A positive row count is set back to 0 so that Sonota still means "no error" on
                ' the next pass and in the checks after the loop. A count of 0 stays 0, so an
                ' insert that changed no rows is not reported as an error. A negative value is
                ' kept and counts as a failure below.
                If Sonota > 0 Then Sonota = 0

            Next

        Catch ex As SQLiteException
            ' The SQLite error code is returned as it is. _lastErrorMessage is not set on this
            ' path.
            Sonota = ex.ErrorCode
        Catch ex As Exception
            ' SQLiteException is caught first, so this handler only sees other exceptions.
            ' Swapping the two handlers would send SQLite errors here and replace their codes with
            ' 10000. Only this handler sets _lastErrorMessage. When the method returns 0 or a
            ' SQLite code, the field can still hold a message left by an earlier call, so it
            ' should be read only after a 10000 return.
            _lastErrorMessage = ex.Message
            ' 10000 marks a failure that did not come from SQLite. The message is kept in
            ' _lastErrorMessage for the caller.
            Sonota = 10000
        End Try
        ' This only clears the flag. A successful write does not set it back to True.
        If Sonota <> 0 Then _succeeded = False
        ' This close happens before the follow-up writes below, so under AutoAccess they run after
        ' this method has closed the connection.
        If AutoAccess Then Close()
        ' The follow-up updates run only when every row was written without error.
        If Sonota = 0 Then
            ' Nothing is read back from this call, so Sonota stays 0 and the method returns
            ' success whatever happens inside it. It always runs before the polygon and detail
            ' array write below, and under AutoAccess both run after Close above.
            UpdateJobInfo()

            ' The argument is the inverse of the flag: True passes False, and False passes True.
            If DevelopmentFlag.StaChangePolyCalc1 = True Then
                ' Only one of the two branches runs. Either way, its result is not read and does
                ' not change Sonota. DevelopmentFlag.StaChangePolyCalc1 is read at the moment of
                ' the call, so two calls of this method can take different branches if the flag
                ' changes between them.
                WritePolygonAndDetailArrays(False)
            Else
                ' Only the flag-derived Boolean is passed. CJJPLANdata itself is not handed on, so
                ' this write does not receive the rows that were just inserted.
                WritePolygonAndDetailArrays(True)
            End If


        End If
        ' Returns 0 on success or when there was nothing to write. Otherwise it returns the SQLite
        ' error code, 10000, or a negative value kept from ExecuteNonQuery.
        Return Sonota
    End Function

#End Region


End Class
