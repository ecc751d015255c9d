Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Partial Public Class DB

#Region "GGGHAIx/HISTORYINFOテーブル操作"
    ''' <summary>GGGHAIxテーブルレコード書き込み</summary>
    ''' <param name="wdata">追加するデータ</param>
    ''' <param name="HistoryFlag">履歴テーブル書込フラグ True:書込を行う</param>
    ''' <returns> 0=正常終了 10000=エラー それ以外はエラーコード</returns>
    Public Function WriteGGGHAI(ByVal wdata() As FileFormat.GGGHAIxStructure, _
                                Optional ByVal HistoryFlag As Boolean = False) As Integer

        ' Replaces every row of the table with wdata entries 1 to UBound. With HistoryFlag set,
        ' each record is first compared with its stored row, and job data records missing from
        ' wdata are logged; all of this happens before the table is cleared. Returns 0 on success.
        ' Returns 10000 on a general failure or when an insert changed no row. Otherwise it
        ' returns the SQLite error code.
        Dim act3 As Integer
        ' Holds the per-record lookup text for ReadGGGHAI. It is rebuilt for each record, because
        ' the GID and both node IDs of that record are spliced into it as plain text.
        Dim strSQL As String
        ' Receives the results of ReadGGGHAI, RecordChanges and WriteHISTORYINFO in turn. Only the
        ' value left by ReadGGGHAI is tested, and that test comes straight after the read.
        Dim ret As Integer

        ' Assigning the function name here gives the return value for the empty-input branch,
        ' which never assigns it again. The other branch overwrites it with act3 at the end.
        WriteGGGHAI = 0

        ' Arrays here are 1-based and slot 0 holds no record, so Nothing and an array with only
        ' slot 0 both mean no records. In that case the table is emptied, no history is logged,
        ' UpdateJobInfo is not called, and 0 is returned.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then

            ' With AutoAccess set, this method opens and closes the connection itself; otherwise
            ' the caller must have it open.
            If AutoAccess Then Open()
            ' With no records to write, the table is still cleared. Saving an empty list therefore
            ' removes every stored row instead of leaving the old rows in place.
            Call DeleteFrom(ITEM11.TableName)
            ' Closes only when this method opened the connection above. Otherwise the caller's
            ' open connection is left as it was.
            If AutoAccess Then Close()
            ret = 0

        Else

            ' In the history block this holds the stored row count, which decides whether
            ' per-record lookups are made at all.
            Dim cnt2 As Integer
            ' Shared index for the wdata loop, the job-record loop and the insert loop. Each of
            ' these loops starts it again at 1.
            Dim i As Integer

            ' When HistoryFlag is False, none of the reads, comparisons or history writes below
            ' happen. The table is simply cleared and refilled from wdata.
            If HistoryFlag Then
                ' Last index of wdata. It bounds both the comparison loop and the inner search
                ' when job records are matched against wdata.
                Dim cnt1 As Integer
                ' History entries are collected here across all RecordChanges calls of this save.
                ' The array is handed to WriteHISTORYINFO only once, at the end of the block.
                Dim wrireki(0) As FileFormat.HISTORYINFOxStructure
                ' Takes the rows returned by ReadGGGHAI for one record's lookup. Slot 1 is the
                ' first match and slot 2 the second.
                Dim orgdata() As FileFormat.GGGHAIxStructure
                Dim scnt As Integer
                ' Set once before the loop so that every entry written by this save shares one
                ' time text.
                Dim wsTime As String

                ' Slot 1 must exist before the loop, because the no-stored-rows path assigns
                ' orgdata(1) even when no read has filled the array.
                ReDim orgdata(1)
                ' The connection is opened here only for the row count. It is closed again before
                ' the loop, because with AutoAccess set each ReadGGGHAI call opens and closes the
                ' connection by itself.
                If AutoAccess Then Open()
                ' A count below 1 skips the per-record lookup, and every record is then compared
                ' with Nothing.
                cnt2 = GetRecordNumber(ITEM11.TableName, "")
                ' Closing before the loop matches ReadGGGHAI's own Open and Close, which run on
                ' every call when AutoAccess is set.
                If AutoAccess Then Close()

                ' wdata is 1-based, so this upper bound is also the number of records to compare.
                cnt1 = UBound(wdata)
                ' scnt starts at 1 and is handed to every RecordChanges call; the history is
                ' written only when it has grown past 1.
                scnt = 1
                ' One timestamp is taken for the whole save, so every history entry from this call
                ' carries the same time; its text follows the current culture's date format.
                wsTime = Date.Now.ToString
                ' Each record in wdata gets at most one lookup and exactly one RecordChanges call.
                ' Records therefore reach the history in wdata order.
                For i = 1 To cnt1

                    ' When the table had no rows at save time, no lookup can find a match, so the
                    ' query is skipped for every record.
                    If cnt2 < 1 Then

                        ' Setting Nothing explicitly makes RecordChanges see this record as having
                        ' no stored row.
                        orgdata(1) = Nothing

                    Else

                        ' Both node IDs are placed twice, the second time in swapped order, so the
                        ' lookup text carries the start and end pair in both directions.
                        strSQL = Queries.SqlQueryText.GgghaiSelectPart1() & CStr(wdata(i).GID) & _
                                 Queries.SqlQueryText.GgghaiSelectPart2() & CStr(wdata(i).SNodeID) & _
                                 Queries.SqlQueryText.GgghaiSelectPart3() & CStr(wdata(i).ENodeID) & _
                                 Queries.SqlQueryText.GgghaiSelectPart4() & CStr(wdata(i).ENodeID) & _
                                 Queries.SqlQueryText.GgghaiSelectPart5() & CStr(wdata(i).SNodeID) & _
                                 Queries.SqlQueryText.GgghaiSelectPart6()
                        ' ReadGGGHAI sizes orgdata from the whole table's row count and trims it
                        ' to the rows it read, but only on success. Example: 5 stored rows and 2
                        ' matches leave orgdata with upper bound 2 and slots 1 and 2 filled, and
                        ' return 0. With no match, the call returns 10000 and keeps upper bound 5,
                        ' with slot 1 holding an unfilled default record. The ret check that
                        ' follows replaces that record with Nothing.
                        ret = ReadGGGHAI(orgdata, strSQL)

                    End If
                    ' A failed read is handled like a record with no stored row, so the comparison
                    ' goes ahead against Nothing instead of stopping the save.
                    If ret <> 0 Then orgdata(1) = Nothing
                    ' When the first stored match has a different Category and a second match
                    ' exists, the second one is used as the old record; any further matches are
                    ' not looked at.
                    If orgdata(1) IsNot Nothing AndAlso orgdata(1).Ho <> wdata(i).Ho And UBound(orgdata) > 1 Then
                        ' Only the reference is copied, so the record from slot 2 becomes the old
                        ' value passed to RecordChanges for this wdata entry.
                        orgdata(1) = orgdata(2)
                    End If
                    ' orgdata(1) is Nothing for a record with no stored row, so RecordChanges gets
                    ' Nothing as the old value.
                    ret = RecordChanges(wsTime, orgdata(1), wdata(i), wrireki, scnt)

                Next
                ' An upper bound of 0 means only slot 0, so there are no job records to check for
                ' removal.
                If JobData.GGhai IsNot Nothing AndAlso UBound(JobData.GGhai) <> 0 Then
                    ' Upper bound of the job's record list, which is 1-based like wdata.
                    Dim cnt3 As Integer
                    Dim j As Integer
                    ' Found flag, 0 or 1, for the job record being checked.
                    Dim wf As Integer
                    ' Job records 1 to cnt3 are each searched for in wdata. Slot 0 is skipped, as
                    ' it is everywhere else.
                    cnt3 = UBound(JobData.GGhai)

                    ' Each job record is checked against every record in wdata, so the work grows
                    ' with the product of both counts.
                    For i = 1 To cnt3


                        ' Cleared for each job record so that a match found for the previous job
                        ' record does not carry over.
                        wf = 0
                        ' Linear search over every wdata record. It stops at the first match.
                        For j = 1 To cnt1

                            ' A job record counts as still present when its GID matches, or when
                            ' both its start and end node match in the same order; only job
                            ' records with no match are logged below.
                            If JobData.GGhai(i).GID = wdata(j).GID Or (JobData.GGhai(i).SNodeID = wdata(j).SNodeID And JobData.GGhai(i).ENodeID = wdata(j).ENodeID) Then
                                ' Marks the job record as still present, so it is not logged as
                                ' removed.
                                wf = 1
                                ' A single match is enough, so the remaining wdata records are not
                                ' compared for this job record.
                                Exit For
                            End If

                        Next

                        ' Reached only after the whole of wdata was searched without a GID match
                        ' or a matching start and end node pair.
                        If wf = 0 Then
                            ' Nothing as the new value marks a job record that no longer appears
                            ' in wdata.
                            ret = RecordChanges(wsTime, JobData.GGhai(i), Nothing, wrireki, scnt)
                        End If
                    Next
                End If

                ' scnt is still 1 if no RecordChanges call added anything, and then nothing is
                ' written to the history table.
                If scnt > 1 Then
                    ' The history is written before the table is cleared and refilled, so it is
                    ' kept even when an insert below fails.
                    ret = WriteHISTORYINFO(wrireki)
                End If
            End If

            ' This Open serves both the delete and all the inserts. It stays open through the
            ' insert loop and is closed after the Try.
            If AutoAccess Then Open()
            ' The stored rows are read for the history comparison above, so this delete must stay
            ' after that block; if it ran earlier, every record would be compared with an empty
            ' table.
            Call DeleteFrom(ITEM11.TableName)

            ' The insert text is built once and reused for every row. Each parameter added in the
            ' loop must have a matching placeholder in it.
            Dim ColumnAll As String
            ' The statement text is joined from 212 parts in numbered order. Moving or dropping a
            ' part changes the statement that every row's insert runs.
            ColumnAll = Queries.SqlQueryText.GgghaiInsertPart001()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart002()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart003()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart004()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart005()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart006()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart007()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart008()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart009()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart010()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart011()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart012()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart013()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart014()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart015()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart016()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart017()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart018()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart019()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart020()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart021()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart022()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart023()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart024()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart025()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart026()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart027()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart028()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart029()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart030()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart031()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart032()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart033()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart034()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart035()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart036()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart037()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart038()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart039()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart040()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart041()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart042()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart043()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart044()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart045()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart046()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart047()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart048()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart049()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart050()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart051()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart052()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart053()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart054()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart055()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart056()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart057()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart058()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart059()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart060()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart061()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart062()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart063()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart064()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart065()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart066()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart067()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart068()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart069()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart070()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart071()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart072()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart073()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart074()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart075()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart076()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart077()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart078()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart079()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart080()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart081()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart082()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart083()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart084()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart085()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart086()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart087()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart088()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart089()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart090()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart091()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart092()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart093()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart094()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart095()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart096()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart097()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart098()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart099()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart100()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart101()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart102()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart103()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart104()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart105()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart106()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart107()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart108()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart109()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart110()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart111()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart112()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart113()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart114()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart115()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart116()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart117()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart118()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart119()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart120()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart121()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart122()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart123()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart124()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart125()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart126()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart127()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart128()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart129()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart130()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart131()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart132()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart133()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart134()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart135()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart136()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart137()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart138()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart139()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart140()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart141()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart142()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart143()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart144()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart145()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart146()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart147()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart148()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart149()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart150()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart151()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart152()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart153()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart154()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart155()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart156()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart157()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart158()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart159()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart160()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart161()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart162()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart163()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart164()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart165()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart166()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart167()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart168()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart169()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart170()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart171()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart172()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart173()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart174()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart175()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart176()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart177()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart178()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart179()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart180()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart181()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart182()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart183()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart184()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart185()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart186()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart187()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart188()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart189()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart190()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart191()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart192()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart193()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart194()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart195()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart196()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart197()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart198()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart199()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart200()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart201()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart202()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart203()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart204()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart205()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart206()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart207()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart208()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart209()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart210()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart211()
            ColumnAll &= Queries.SqlQueryText.GgghaiInsertPart212()

            ' The delete and the building of the text lie outside this Try. Only failures while
            ' parameters are set and rows are inserted are turned into return codes here.
            Try

                'データ数分処理
                cnt2 = UBound(wdata)
                ' cnt2 held the stored row count above; here it is reused as the last index of
                ' wdata.
                For i = 1 To cnt2

                    'インサートパラメータセット
                    _command.Parameters.Clear()
                    ' Each value is tied to its column by the name constant on its line, not by
                    ' any likeness between the names. For example, Cover.L is stored under
                    ' FirstOutParts and GUID under Stand_Bkn_FksL.
                    _command.Parameters.Add(ITEM11.KeyGID, DbType.Int32).Value = wdata(i).GID
                    ' Four columns use ITEM01 name constants and the rest use ITEM11. What matters
                    ' is which constant each value is bound to, not which holder the constant
                    ' comes from.
                    _command.Parameters.Add(ITEM01.SNodeID, DbType.Int32).Value = wdata(i).SNodeID
                    _command.Parameters.Add(ITEM01.ENodeID, DbType.Int32).Value = wdata(i).ENodeID
                    ' Ho is bound as Int16, while ReadGGGHAI converts it back with CType to
                    ' Integer.
                    _command.Parameters.Add(ITEM01.Ho, DbType.Int16).Value = wdata(i).Ho
                    ' Fugo is stored under the TempID name and read back as a String.
                    _command.Parameters.Add(ITEM01.TempID, DbType.String).Value = wdata(i).Fugo
                    ' Attribute.Flag goes in as Int16 and Attribute.HVID as Int32, which are two
                    ' different widths for the two attribute values.
                    _command.Parameters.Add(ITEM11.HeightType, DbType.Int16).Value = wdata(i).Attribute.Flag
                    _command.Parameters.Add(ITEM11.HeightSetFlag, DbType.Int32).Value = wdata(i).Attribute.HVID
                    ' The horizontal pair is stored start first and end second. ReadGGGHAI fills S
                    ' and E from its own column constants, by name.
                    _command.Parameters.Add(ITEM11.SUIHEIRC_S, DbType.Double).Value = wdata(i).SUIHEIRC.S
                    _command.Parameters.Add(ITEM11.SUIHEIRC_E, DbType.Double).Value = wdata(i).SUIHEIRC.E
                    _command.Parameters.Add(ITEM11.Length, DbType.Double).Value = wdata(i).DeLengRC
                    ' The six offsets go to BasePointZ01 through BasePointZ06 in the order SX, SY,
                    ' SZ, EX, EY, EZ. ReadGGGHAI averages SZ and EZ into YoriRC.S, so those two
                    ' must round-trip correctly for that derived value to hold.
                    _command.Parameters.Add(ITEM11.BasePointZ01, DbType.Double).Value = wdata(i).OffsetRC.SX
                    _command.Parameters.Add(ITEM11.BasePointZ02, DbType.Double).Value = wdata(i).OffsetRC.SY
                    _command.Parameters.Add(ITEM11.BasePointZ03, DbType.Double).Value = wdata(i).OffsetRC.SZ
                    _command.Parameters.Add(ITEM11.BasePointZ04, DbType.Double).Value = wdata(i).OffsetRC.EX
                    _command.Parameters.Add(ITEM11.BasePointZ05, DbType.Double).Value = wdata(i).OffsetRC.EY
                    _command.Parameters.Add(ITEM11.BasePointZ06, DbType.Double).Value = wdata(i).OffsetRC.EZ
                    ' Cutoff and OutIn each store a start and end value. The cutoffs are numeric
                    ' and the OutIn values are text.
                    _command.Parameters.Add(ITEM11.FirstOutCutOff_S, DbType.Double).Value = wdata(i).Cutoff.S
                    _command.Parameters.Add(ITEM11.FirstOutCutOff_E, DbType.Double).Value = wdata(i).Cutoff.E
                    _command.Parameters.Add(ITEM11.OutIn_S, DbType.String).Value = wdata(i).OutIn.S
                    _command.Parameters.Add(ITEM11.OutIn_E, DbType.String).Value = wdata(i).OutIn.E
                    ' The four Fks widths are bound in the order L, D, R, U to the FirstOutL, D, R
                    ' and U names.
                    _command.Parameters.Add(ITEM11.FirstOutL, DbType.Double).Value = wdata(i).Fks.LW
                    _command.Parameters.Add(ITEM11.FirstOutD, DbType.Double).Value = wdata(i).Fks.DW
                    _command.Parameters.Add(ITEM11.FirstOutR, DbType.Double).Value = wdata(i).Fks.RW
                    _command.Parameters.Add(ITEM11.FirstOutU, DbType.Double).Value = wdata(i).Fks.UW
                    ' Each Tek group is bound as a triple of name text, Int16 count and Double
                    ' length. TekM1 goes to the _S names, TekM2 to _E, TekM3 to _M1, TekS1 to _M2,
                    ' TekS2 to _M3 and TekH to _H.
                    _command.Parameters.Add(ITEM11.FirstOutMatName_S, DbType.String).Value = wdata(i).Fks.TekM1.KEI
                    _command.Parameters.Add(ITEM11.FirstOutCnt_S, DbType.Int16).Value = wdata(i).Fks.TekM1.NUM
                    _command.Parameters.Add(ITEM11.FirstOutL_S, DbType.Double).Value = wdata(i).Fks.TekM1.LENG
                    _command.Parameters.Add(ITEM11.FirstOutMatName_E, DbType.String).Value = wdata(i).Fks.TekM2.KEI
                    _command.Parameters.Add(ITEM11.FirstOutCnt_E, DbType.Int16).Value = wdata(i).Fks.TekM2.NUM
                    _command.Parameters.Add(ITEM11.FirstOutL_E, DbType.Double).Value = wdata(i).Fks.TekM2.LENG
                    _command.Parameters.Add(ITEM11.FirstOutMatName_M1, DbType.String).Value = wdata(i).Fks.TekM3.KEI
                    _command.Parameters.Add(ITEM11.FirstOutCnt_M1, DbType.Int16).Value = wdata(i).Fks.TekM3.NUM
                    _command.Parameters.Add(ITEM11.FirstOutL_M1, DbType.Double).Value = wdata(i).Fks.TekM3.LENG
                    _command.Parameters.Add(ITEM11.FirstOutMatName_M2, DbType.String).Value = wdata(i).Fks.TekS1.KEI
                    _command.Parameters.Add(ITEM11.FirstOutCnt_M2, DbType.Int16).Value = wdata(i).Fks.TekS1.NUM
                    _command.Parameters.Add(ITEM11.FirstOutL_M2, DbType.Double).Value = wdata(i).Fks.TekS1.LENG
                    _command.Parameters.Add(ITEM11.FirstOutMatName_M3, DbType.String).Value = wdata(i).Fks.TekS2.KEI
                    _command.Parameters.Add(ITEM11.FirstOutCnt_M3, DbType.Int16).Value = wdata(i).Fks.TekS2.NUM
                    _command.Parameters.Add(ITEM11.FirstOutL_M3, DbType.Double).Value = wdata(i).Fks.TekS2.LENG
                    _command.Parameters.Add(ITEM11.FirstOutMatName_H, DbType.String).Value = wdata(i).Fks.TekH.KEI
                    _command.Parameters.Add(ITEM11.FirstOutCnt_H, DbType.Int16).Value = wdata(i).Fks.TekH.NUM
                    _command.Parameters.Add(ITEM11.FirstOutL_H, DbType.Double).Value = wdata(i).Fks.TekH.LENG
                    ' The four Kbr values are all Double and go in the order L, D, R, U.
                    _command.Parameters.Add(ITEM11.FirstOutParts, DbType.Double).Value = wdata(i).Kbr.L
                    _command.Parameters.Add(ITEM11.FirstOutPartsNo, DbType.Double).Value = wdata(i).Kbr.D
                    _command.Parameters.Add(ITEM11.FirstOutS1, DbType.Double).Value = wdata(i).Kbr.R
                    _command.Parameters.Add(ITEM11.FirstOutSCnt1, DbType.Double).Value = wdata(i).Kbr.U
                    ' Both Teichaku flags are bound first, start then end. Then follow start KEI,
                    ' U1 to U3 and D1 to D3, then the same seven end values, all as Int16.
                    _command.Parameters.Add(ITEM11.FirstOutMCnt1, DbType.Int16).Value = wdata(i).Teichaku.St.Flag
                    _command.Parameters.Add(ITEM11.FirstOutMCnt2, DbType.Int16).Value = wdata(i).Teichaku.En.Flag
                    _command.Parameters.Add(ITEM11.FirstOutMCnt3, DbType.Int16).Value = wdata(i).Teichaku.St.KEI
                    _command.Parameters.Add(ITEM11.FirstOutS2, DbType.Int16).Value = wdata(i).Teichaku.St.U1
                    _command.Parameters.Add(ITEM11.FirstOutSCnt2, DbType.Int16).Value = wdata(i).Teichaku.St.U2
                    _command.Parameters.Add(ITEM11.FirstOutM1, DbType.Int16).Value = wdata(i).Teichaku.St.U3
                    _command.Parameters.Add(ITEM11.FirstOutM2, DbType.Int16).Value = wdata(i).Teichaku.St.D1
                    _command.Parameters.Add(ITEM11.FirstOutH, DbType.Int16).Value = wdata(i).Teichaku.St.D2
                    _command.Parameters.Add(ITEM11.FirstOutC01, DbType.Int16).Value = wdata(i).Teichaku.St.D3
                    ' The end-side Teichaku values continue on the next names in sequence,
                    ' directly after the last start-side value.
                    _command.Parameters.Add(ITEM11.FirstOutC02, DbType.Int16).Value = wdata(i).Teichaku.En.KEI
                    _command.Parameters.Add(ITEM11.FirstOutC03, DbType.Int16).Value = wdata(i).Teichaku.En.U1
                    _command.Parameters.Add(ITEM11.FirstOutC04, DbType.Int16).Value = wdata(i).Teichaku.En.U2
                    _command.Parameters.Add(ITEM11.FirstOutC05, DbType.Int16).Value = wdata(i).Teichaku.En.U3
                    _command.Parameters.Add(ITEM11.FirstOutC06, DbType.Int16).Value = wdata(i).Teichaku.En.D1
                    _command.Parameters.Add(ITEM11.FirstOutHCnt, DbType.Int16).Value = wdata(i).Teichaku.En.D2
                    _command.Parameters.Add(ITEM11.Stand_HasiraCenterL, DbType.Int16).Value = wdata(i).Teichaku.En.D3
                    ' StartPressing is text. It is followed by the two SUIHEIS values and DeLengS,
                    ' all numeric.
                    _command.Parameters.Add(ITEM11.Stand_gS, DbType.String).Value = wdata(i).StartPressing
                    _command.Parameters.Add(ITEM11.Stand_gS2, DbType.Double).Value = wdata(i).SUIHEIS.S
                    _command.Parameters.Add(ITEM11.Stand_gS4, DbType.Double).Value = wdata(i).SUIHEIS.E
                    _command.Parameters.Add(ITEM11.Stand_gS5, DbType.Double).Value = wdata(i).DeLengS
                    ' The Joint values alternate between an Int16 flag and a Double length: start
                    ' flag, start length, end flag, end length.
                    _command.Parameters.Add(ITEM11.Stand_SCnt2, DbType.Int16).Value = wdata(i).Joint.SF
                    _command.Parameters.Add(ITEM11.Stand_MCnt2, DbType.Double).Value = wdata(i).Joint.SL
                    _command.Parameters.Add(ITEM11.Stand_Hara, DbType.Int16).Value = wdata(i).Joint.EF
                    _command.Parameters.Add(ITEM11.Stand_Lao, DbType.Double).Value = wdata(i).Joint.EL
                    ' Sigu start and end are bound as Int16 on the insert side. ReadGGGHAI reads
                    ' them back as Integer.
                    _command.Parameters.Add(ITEM11.Stand_gL, DbType.Int16).Value = wdata(i).Sigu.S
                    _command.Parameters.Add(ITEM11.Stand_gL2, DbType.Int16).Value = wdata(i).Sigu.E
                    ' Each of the four FugoPos groups, FuseU, FuseD, JikuX and JikuY, is bound as
                    ' a String flag followed by Double X and Y positions.
                    _command.Parameters.Add(ITEM11.Stand_gD, DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                    _command.Parameters.Add(ITEM11.Stand_gD2, DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                    _command.Parameters.Add(ITEM11.Stand_Base_DL, DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                    _command.Parameters.Add(ITEM11.Stand_Base_SL, DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                    _command.Parameters.Add(ITEM11.Stand_Base_DD, DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                    _command.Parameters.Add(ITEM11.Stand_Base_SS, DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos
                    _command.Parameters.Add(ITEM11.Stand_Base_DS, DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                    _command.Parameters.Add(ITEM11.Stand_Base_SD, DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                    _command.Parameters.Add(ITEM11.Stand_Bkn_L, DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                    _command.Parameters.Add(ITEM11.Stand_Bkn_D, DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                    _command.Parameters.Add(ITEM11.Stand_Bkn_R, DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                    _command.Parameters.Add(ITEM11.Stand_Bkn_U, DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                    _command.Parameters.Add(ITEM11.Stand_Bkn_FksL, DbType.String).Value = wdata(i).GUID
                    ' The two auto flags are bound as Int16, and ReadGGGHAI reads them as Integer.
                    _command.Parameters.Add(ITEM11.Stand_Bkn_FksD, DbType.Int16).Value = wdata(i).AutoFlagS
                    _command.Parameters.Add(ITEM11.OutletPipeCnt, DbType.Int16).Value = wdata(i).AutoFlagE
                    ' The six NigeS values go in U1, U2, U3, D1, D2, D3 order, all as Double.
                    ' NigeE follows in the same order.
                    _command.Parameters.Add(ITEM11.AppurtStand, DbType.Double).Value = wdata(i).Rebar.NigeS.U1
                    _command.Parameters.Add(ITEM11.CrossL, DbType.Double).Value = wdata(i).Rebar.NigeS.U2
                    _command.Parameters.Add(ITEM11.CrossR, DbType.Double).Value = wdata(i).Rebar.NigeS.U3
                    _command.Parameters.Add(ITEM11.CrsSCutoff, DbType.Double).Value = wdata(i).Rebar.NigeS.D1
                    _command.Parameters.Add(ITEM11.NekomiSCutOff, DbType.Double).Value = wdata(i).Rebar.NigeS.D2
                    _command.Parameters.Add(ITEM11.NekomiL, DbType.Double).Value = wdata(i).Rebar.NigeS.D3
                    ' The end-side NigeE values come right after the start-side ones and keep the
                    ' same U then D ordering.
                    _command.Parameters.Add(ITEM11.NekoR, DbType.Double).Value = wdata(i).Rebar.NigeE.U1
                    _command.Parameters.Add(ITEM11.HouhakouR, DbType.Double).Value = wdata(i).Rebar.NigeE.U2
                    _command.Parameters.Add(ITEM11.Step_S, DbType.Double).Value = wdata(i).Rebar.NigeE.U3
                    _command.Parameters.Add(ITEM11.Step_E, DbType.Double).Value = wdata(i).Rebar.NigeE.D1
                    _command.Parameters.Add(ITEM11.SUIHEIS_S, DbType.Double).Value = wdata(i).Rebar.NigeE.D2
                    _command.Parameters.Add(ITEM11.SUIHEIS_E, DbType.Double).Value = wdata(i).Rebar.NigeE.D3
                    ' TopYocho end and centre values, AnchorMinLength and the Hara values close
                    ' the parameter list. Only Hara.MinKEI is bound as Int16.
                    _command.Parameters.Add(ITEM11.Dia_S, DbType.Double).Value = wdata(i).Rebar.TopYocho.Tanbu
                    _command.Parameters.Add(ITEM11.Dia_S_2, DbType.Double).Value = wdata(i).Rebar.TopYocho.Chuou
                    _command.Parameters.Add(ITEM11.Dia_E, DbType.Double).Value = wdata(i).Rebar.AnchorMinLength
                    _command.Parameters.Add(ITEM11.Dia_E_2, DbType.Double).Value = wdata(i).Rebar.Hara.Yocho
                    _command.Parameters.Add(ITEM11.UsHaisui, DbType.Int16).Value = wdata(i).Rebar.Hara.MinKEI
                    ' YoriRC has no parameter here. ReadGGGHAI rebuilds it on every load, so
                    ' nothing of it needs storing.
                    _command.Parameters.Add(ITEM11.JointS, DbType.Double).Value = wdata(i).Rebar.Hara.Teichaku

                    'SQL実行
                    _command.CommandText = ColumnAll
                    ' ExecuteNonQuery returns the number of rows changed. At least one means the
                    ' row went in and gives 0; none gives 10000.
                    act3 = _command.ExecuteNonQuery
                    ' Any positive count counts as success. An insert is expected to add exactly
                    ' one row.
                    If act3 > 0 Then
                        act3 = 0
                    Else
                        ' A row that changed nothing is reported as 10000, the same code used for
                        ' a general failure.
                        act3 = 10000
                    End If
                    ' A failed row stops the loop. Rows inserted before it stay in the freshly
                    ' cleared table.
                    If act3 <> 0 Then Exit For
                Next i

            Catch ex As SQLiteException
                ' An SQLite failure returns its own error code and leaves _lastErrorMessage
                ' unchanged. The Catch is outside the loop, so the first exception ends the loop,
                ' and rows not yet reached are not inserted.
                act3 = ex.ErrorCode
            Catch ex As Exception
                'SQL処理（その他エラー）
                _lastErrorMessage = ex.Message
                ' Any other exception keeps its message in _lastErrorMessage and returns 10000.
                act3 = 10000
            End Try

            ' _succeeded is only ever cleared here; this method never sets it to True.
            If act3 <> 0 Then _succeeded = False

            ' The close runs after the Try on both the success and the failure paths, so the
            ' connection opened above is always paired here when AutoAccess is set.
            If AutoAccess Then Close()

            ' Job info is updated only when the final result is 0; the empty-input branch never
            ' calls this.
            If act3 = 0 Then UpdateJobInfo()

            ' The result is the insert outcome: 0, 10000 or an SQLite error code.
            WriteGGGHAI = act3

        End If

    End Function
#End Region

End Class
