' Imports a model parsed by STBclass14 into a new job database. OnStb14Clicked reads the input
' file and then calls ReadEotSystem01, which derives the span counts, story grouping and span
' lengths. ReadEtTblcolumnbase then writes the axis names, and a chain of conversion routines
' follows, each run only when its ConvData.ConvSettings.cnvFromSTB switch is set. All of them
' share the parsed model in stb14 and globals such as Nspx, Nspy, Nspz, JobFile and g_strErrMsg,
' so the span counts must exist before axis names or members are converted. Failing steps append
' to g_strErrMsg and jump to a common exit that closes the gauge and restores the cursor. Some
' write failures only log and let the import go on.
Imports GarroLor.FileFormat
Imports SBIMtool
Imports SCLib4

Partial Public Module FromSTB14

    ''' <summary>
    ''' Receives the return code of each database read or write in ReadEotSystem01 and
    ''' ReadEtTblcolumnbase; anything other than DB_ERR_OK aborts that function.
    ''' </summary>
    Dim STBcode As Integer
    ''' <summary>
    ''' Parsed input model, created anew on every OnStb14Clicked call; every routine here reads
    ''' stories, axes and common data from it, so nothing may run before ReadFile has succeeded.
    ''' </summary>
    Dim stb14 As STBclass14
    ''' <summary>
    ''' Progress titles indexed by stage: first sized 0..3 for the setup stages, then replaced by a
    ''' 21-slot array for the conversion stages.
    ''' </summary>
    Dim GaugeTitle() As String
    Dim iii As Integer
    ''' <summary>
    ''' Single MENUONOFF record written to the job near the end under CsCnst.MENUONOFF_JOB_CREATE.
    ''' </summary>
    Dim topFloor() As MENUONOFFxStructure
    ''' <summary>
    ''' Negated height of the first story in stb14, set by ReadEotSystem01.
    ''' </summary>
    Dim GL1 As Double
    Dim ColK As S_JIKU
    Dim columnNo() As Integer
    Dim breNo() As Integer
    Dim tcomn() As TblConvComnCtrlxStructure
    ''' <summary>
    ''' Inverse of columnNo built in OnStb14Clicked: girderNo(n) holds the position kk whose
    ''' columnNo(kk) equals n, or -1 where no position maps to n.
    ''' </summary>
    Dim girderNo() As Integer
    ''' <summary>
    ''' Reset to 0 at the start of each import and written to the job with WriteHAIGID near the end.
    ''' </summary>
    Dim haigidNo As Integer
    Dim ColCnt() As Integer
    Dim ColCnt2() As Integer

    Private FirstCall As Boolean = True

    ''' <summary>
    ''' Runs the whole import for ConvData.ConvSettings.InputFile; f supplies the wait cursor and is
    ''' passed to ReadFile, the gauge and the brace grouping routines.
    ''' </summary>
    Friend Sub OnStb14Clicked(ByVal f As Form)

        Dim EotHndl As Boolean = True
        Dim JoinCheck As Boolean = False

        ' Cleared first so every early exit leaves it False; it is set True only at the end of the
        ' full conversion path.
        g_ImportComplete = False

        f.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' A fresh message list per run; failing steps append here instead of throwing.
        g_strErrMsg = New List(Of String)
        stb14 = New STBclass14

        Dim strErrMsg As String
        strErrMsg = stb14.ReadFile(ConvData.ConvSettings.InputFile, f)


        ' A non-empty message from ReadFile stops the import before the gauge exists, so this
        ' branch restores the cursor itself rather than jumping to ENDSIGN.
        If strErrMsg <> "" Then
            g_strErrMsg.Add(strErrMsg)
            f.Cursor = Cursors.Default
            Exit Sub

        End If
        Call SetGaugeTitleArray()
        GaugeProgress.GaugeShow(GaugeTitle, f)
        Application.DoEvents()
        haigidNo = 0

        '-----------------------------------------
        ' データ初期化(初期値セット)
        '-----------------------------------------
        Call JobDataInitialize()

        '2014.08.21
        Dim appname As String
        ' Exact match on the raw name; ReadEotSystem01 also does a substring test on the trimmed
        ' upper-case name that can set g_STB_APP as well.
        appname = stb14.StbCommon.app_name

        If appname = StrSTBapp Then
            g_STB_APP = True
        End If
        '2014.08.21

        JobName = ConvData.ConvSettings.JobName
        ' The job and history files are built inside MyWork; the final location under
        ' ConvSettings.JobPath is only computed into RealJobFile after conversion.
        JobFile = MyWork & ConvData.ConvSettings.JobName & BasicTool.JobExtension
        HistoryFile = MyWork & ConvData.ConvSettings.JobName & My.Resources.HistoryDBName

        RealJobFile_HAIGID = False

        Dim fn As String()
        ' Every file in MyWork matching asteriskDxf101 is deleted permanently before the new job
        ' is built; a dialog appears only if a deletion fails.
        fn = System.IO.Directory.GetFiles(MyWork, asteriskDxf101)
        For Each s As String In fn
            My.Computer.FileSystem.DeleteFile(s, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
        Next
        '-----------------------------------------

        '-----------------------------------------
        ' デフォルトの接合設定をＳＢＩＭﾃｰﾌﾞﾙより復帰
        '-----------------------------------------
        Call SystemTable2JobData("")

        '-----------------------------------------

        iii = 0
        ReDim topFloor(0)
        topFloor(0) = New MENUONOFFxStructure
        ' ReadEotSystem01 must succeed before anything else, because it sets Nspx, Nspy and Nspz
        ' and writes KEI001 and KEI002; on False the gauge is still closed at ENDSIGN.
        If ReadEotSystem01() = True Then

            ' Marks that tbl and jdb were opened so they are closed after conversion.
            JoinCheck = True

            Dim tbl As DB
            Dim ret As Integer
            tbl = New DB(TableFile, "")

            'BLDSTDテーブル読込
            ret = tbl.ReadTblBldStd(BLDSTD)

            If ret <> DB_ERR_OK Then

                g_strErrMsg.Add(tbl.GetErrorMsg(ret))
                GoTo ENDSIGN

            End If

            Dim jdb As DB
            jdb = New DB(JobFile, "")

            ' The BLDSTD just read from TableFile replaces the copy ReadEotSystem01 read from the
            ' job, and is written back into the job file here.
            ret = jdb.WriteBLDSTD(BLDSTD)    '後で、JobSettingがJobTable_*.JOBから直接読込の為に必要

            If ret <> DB_ERR_OK Then

                g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                GoTo ENDSIGN

            End If

            ' Conversion control rows for every category are loaded into the module field tcomn.
            ret = tbl.ReadTblConvComnAll(tcomn)
            If ret <> DB_ERR_OK Then

                g_strErrMsg.Add(tbl.GetErrorMsg(ret))
                GoTo ENDSIGN

            End If

            ' The conversion body runs when Kisokai_Flag is not 1, or when it is 1 and
            ' CheckKisokai returns True; otherwise the job keeps only the records written so far
            ' and g_ImportComplete stays False.
            If ConvData.ConvSettings.Kisokai_Flag <> 1 OrElse CheckKisokai(xo()) Then
                ' Called after ReadEotSystem01 because it sizes its name arrays from Nspx, Nspy
                ' and Nspz.
                Call ReadEtTblcolumnbase()
                Call InitConvertData()
                Call SetJikuConvert()
                Call JikuTool.CalcJikuAll(True, JobFile, False)
                Call JikuTool.JikuNameChange("")

                '柱配列だけ先に作成
                Dim jj As Integer
                jj = 0
                ReDim girderNo(0)
                ' girderNo grows in steps of 100 past the largest number seen and is trimmed
                ' afterwards. Example: columnNo = {3, 1}; kk=0 grows girderNo to 0..103, sets
                ' 1..103 to -1, sets girderNo(3)=0 and jj=3; kk=1 sets girderNo(1)=1; the trim
                ' leaves {0, 1, -1, 0}. Index 0 keeps its default 0, and a repeated column number
                ' keeps its last position.
                For kk As Integer = 0 To UBound(columnNo)

                    If UBound(girderNo) < columnNo(kk) Then

                        Dim oldSize As Integer

                        oldSize = UBound(girderNo)

                        ReDim Preserve girderNo(columnNo(kk) + 100)

                        For ldx As Integer = oldSize + 1 To UBound(girderNo)
                            Dim newval As Integer

                            newval = girderNo(ldx)
                            newval = -1
                            girderNo(ldx) = newval
                        Next

                    End If

                    girderNo(columnNo(kk)) = kk
                    If jj < columnNo(kk) Then
                        jj = columnNo(kk)

                    End If

                Next

                ' Trims the padding down to the largest column number seen.
                ReDim Preserve girderNo(jj)

                ' The gauge is reopened with the twenty conversion stage titles.
                Call SetGaugeTitleConvert()

                Call GaugeProgress.GaugeShow(GaugeTitle, f)
                Application.DoEvents()

                '鉄筋径配列サポート
                Dim rebars() As String = BasicTool.RebarDiameterList(False).ToArray

                ' Maps a bar diameter to its 1-based position in RebarDiameterList: the first
                ' character of each entry is dropped and the rest parsed with Val, so an entry at
                ' position 2 whose number is 13 gives g_aryRebar(13)=2. Diameters must be 100 or
                ' less to fit.
                ReDim g_aryRebar(100)
                For nR As Integer = 1 To rebars.Count
                    Dim dia As Integer = CInt(Val(rebars(nR - 1).Substring(1)))
                    g_aryRebar(dia) = nR
                Next

                ' Material arrays are reset to one element before the readers refill them; they
                ' are written as MATEZS and MATETKZS only after every category has run.
                ReDim MateFcZs(0)
                ReDim MateRebarZsBase(0)
                ReDim MateRebarZs(0, 0)

                ReadConcreteStrength()
                ReadRebarStandard()


                Call ReadSteelSections()

                Dim kanamono(Nspz + 1) As String


                ReDim g_aryKozai(0)
                g_aryKozai(0) = New KOZAIxStructure
                jdb = New DB(JobFile, "")
                ret = jdb.ReadKOZAI(g_aryKozai)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                ' The parts flag is cleared here; KOZAI is rewritten at the end only if a later
                ' step sets it True. HIGHBAR below follows the same rule.
                g_HasKozai_asParts = False

                ReDim g_aryHighQualityBar(0)

                g_aryHighQualityBar(0) = New HIGHBARxStructure
                ret = jdb.ReadHIGHBAR(g_aryHighQualityBar)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                g_HasHighBar_asParts = False

                Call JobData2SystemTable()

                ' Two column base tables are read from TableFile, the common set and the user set,
                ' each starting from one default element.
                ReDim g_aryColumnBase(0)

                g_aryColumnBase(0) = New ColumnBasexStructure

                Dim tbl2 As DB

                tbl2 = New DB(TableFile, "")
                ret = tbl2.ReadTblColumnBase(g_aryColumnBase, Kouhou.Common)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(tbl2.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                ReDim g_aryColumnBaseUser(0)
                g_aryColumnBaseUser(0) = New ColumnBasexStructure

                ret = tbl2.ReadTblColumnBase(g_aryColumnBaseUser, Kouhou.User)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(tbl2.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                '---MATEZS用配列作成
                ReDim ColCnt(0)
                ReDim ColCnt2(0)

                ' Each category below runs only when its cnvFromSTB switch is non-zero; column
                ' joint STA records also need the ColGirJointSTA development flag and the
                ' Column_Girder switch.
                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Column) <> 0 Then

                    If BasicTool.DevelopmentFlag.ColGirJointSTA = True Then
                        If ConvData.ConvSettings.cnvFromSTB(eJoints_STA.Column_Girder) <> 0 Then
                            CheckColJoGs()

                            '-----------------------------------------------------------------------
                            ' 柱継手STA作成処理(CJTSTA)
                            '-----------------------------------------------------------------------
                            If UBound(CJTSTA) > 0 Then
                                ' UBound above 0 means records exist beyond the initial element; a
                                ' write failure is logged without stopping the import.
                                ret = jdb.WriteCJTSTA(CJTSTA)  ' 柱継手STAレコードＤＢ書込

                                If ret <> DB_ERR_OK Then

                                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))

                                End If

                            End If

                        End If

                    End If


                    ' Column sections are converted in two passes around placement: pass 0 before
                    ' StbColumnPlacement and CopyFoundationColumns, pass 1 after them.
                    Call ConvertColumnSection(0)
                    Call StbColumnPlacement()
                    Call CopyFoundationColumns()
                    Call ConvertColumnSection(1)

                    Call ReadPostPlacements()

                End If

                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Girder) <> 0 Then

                    If BasicTool.DevelopmentFlag.ColGirJointSTA = True Then
                        If ConvData.ConvSettings.cnvFromSTB(eJoints_STA.Column_Girder) <> 0 Then

                            CheckGirderJoints()

                            '-----------------------------------------------------------------------
                            ' 梁継手STA作成処理(GJTSTA)
                            '-----------------------------------------------------------------------
                            If UBound(GJTSTA) > 0 Then
                                ' As with CJTSTA, a failed girder joint write is logged only.
                                ret = jdb.WriteGJTSTA(GJTSTA)  ' 梁継手STAレコードＤＢ書込

                                If ret <> DB_ERR_OK Then

                                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))

                                End If

                            End If

                        End If

                    End If

                    Call SetBeams()
                    Call TransferGGGHAI14()

                End If

                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Foundation) <> 0 Then
                    Dim cnt As Integer = 0
                    Dim rec(0) As FileFormat.FFFHAIxStructure
                    Dim output As Boolean

                    ' The RC pile section path is taken only when FFFstaSS7typeAdded and g_STB_APP
                    ' are both True (EotHndl stays True) and KuiKisoInputType is 0; every other
                    ' case uses ReadFoundations.
                    output = BasicTool.DevelopmentFlag.FFFstaSS7typeAdded And g_STB_APP

                    If output = EotHndl Then

                        If ConvData.ConvSettings.KuiKisoInputType = 0 Then
                            Call pFoundationsSectionsRC()

                        Else
                            Call ReadFoundations()

                        End If

                    Else
                        Call ReadFoundations()

                    End If

                    ' rec starts with one element and cnt at 0; FFFHAI is written only when the
                    ' count comes back positive, and a failed write is logged without aborting.
                    ReadStbFootings(cnt, rec)
                    Call xl(cnt, rec)

                    If cnt > 0 Then
                        GaugeProgress.GaugePercent(100, EC_GAUGE)

                        'デフォルトの設定で杭を追加
                        ret = jdb.WriteFFFHAI(rec)

                        If ret <> DB_ERR_OK Then

                            g_strErrMsg.Add(jdb.GetErrorMsg(ret))

                        End If

                    End If

                    Call BuildPileSchedule()

                End If

                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Wall_Foundation) <> 0 Then

                    Call ImportBeamSections()
                    Call StbBeamElements()

                End If

                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Shear_Wall) <> 0 Then

                    Call Make_WWWSTA_Wall()

                    Dim ng(0) As FromSTB14.bq
                    Dim cntx As Integer = 0
                    Dim recx(0) As FileFormat.XWTHAIxStructure
                    recx(0) = New FileFormat.XWTHAIxStructure

                    ' The wall working list is reset to one element; XWWHAI is written only if
                    ' cntx ends positive, and a failure there is logged only.
                    ReDim g_aryNewkabe(0)
                    g_aryNewkabe(0) = New NewKabe
                    Dim nc As Integer = 0
                    xk(ng, nc)

                    MakeWall1(ng, cntx, recx, nc)

                    Call TblConv_NKANA(cntx, recx)

                    If cntx > 0 Then
                        GaugeProgress.GaugePercent(100, EC_GAUGE_KABE)
                        ret = jdb.WriteXWWHAI(recx, False)

                        If ret <> DB_ERR_OK Then

                            g_strErrMsg.Add(jdb.GetErrorMsg(ret))

                        End If

                    End If

                End If

                '--- 壁柱 ---
                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Wall) <> 0 Then

                    Call GETSSSSTA()
                    Call ExportSlabs()

                End If


                'ブレース情報設定

                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.BRACE) <> 0 Then

                    Call mistb2bracstax()
                    Call BraceList()

                End If


                '接合部ランク情報を追加

                If ConvData.ConvSettings.cnvFromSTB(eMatePrior.Column) <> 0 Then
                    ' Joint rank information is added only for columns, and only when
                    ' ColumnIpponBuzai_Flag is 0.
                    If ConvData.ConvSettings.ColumnIpponBuzai_Flag = 0 Then
                        '-----------------------------------------------------------------------
                        ' 接合部ランク情報を追加(add1015↓)
                        '-----------------------------------------------------------------------

                        Call TblConv_RankANASUJI_NEW()
                    End If

                End If


                ' Material tables are written after all categories so they hold every value added
                ' during conversion; a failure here aborts.
                ret = jdb.WriteMATEZS(MateFcZs, MateFcZsBase)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                ' Each AddMENUONOFF call follows the write it reports, so it runs only after that
                ' write succeeded.
                Call AddMENUONOFF(1021, 1)

                ret = jdb.WriteMATETKZS(MateRebarZs, MateRebarZsBase)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                Call AddMENUONOFF(1022, 1)


                ' Only reached if a conversion step set g_HasKozai_asParts; the job is reopened
                ' before the rewrite.
                If g_HasKozai_asParts = True Then


                    jdb = New DB(JobFile, "")
                    ret = jdb.WriteKOZAI(g_aryKozai)
                    If ret <> DB_ERR_OK Then
                        g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                        GoTo ENDSIGN
                    End If
                    Call AddMENUONOFF(1024, 1)

                End If

                If g_HasHighBar_asParts = True Then

                    jdb = New DB(JobFile, "")
                    ret = jdb.WriteHIGHBAR(g_aryHighQualityBar)
                    If ret <> DB_ERR_OK Then
                        g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                        GoTo ENDSIGN
                    End If
                    Call AddMENUONOFF(1023, 1)

                End If

                ' With Kisokai_Flag 1 and Kisokai_NGmsg set, EC002 is logged and a warning box is
                ' shown, but the import carries on.
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    If ConvData.ConvSettings.Kisokai_NGmsg = True Then
                        Dim MsgKioka As String
                        MsgKioka = EC002

                        g_strErrMsg.Add(MsgKioka)

                        System.Windows.Forms.MessageBox.Show(MsgFormEOT001, EOT_ERR, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    End If

                End If

                '---MENUONOFFにお伺いを追加
                jdb = New DB(JobFile, "")
                ' A MENUONOFF write failure is only logged; the HAIGID write below aborts on
                ' failure.
                ret = jdb.WriteMENUONOFF(CsCnst.MENUONOFF_JOB_CREATE, topFloor)
                If ret <> DB_ERR_OK Then
                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                End If
                ret = jdb.WriteHAIGID(haigidNo)

                If ret <> DB_ERR_OK Then

                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                    GoTo ENDSIGN

                End If

                'DB→DataClass照合
                ReadAllJobData("", "", 0, -1)

                '--- ポリゴンブロック各ノードの柱内法寸法を計算する ---
                Dim polyArray() As Poly3D.PolyNodeClass = Nothing
                ' After ReadAllJobData reloads the job from the database, the polygon blocks are
                ' rebuilt, and JobData.PolygonArray is what gets written.
                Poly3D.MakePolygon(Nothing, "", True, Nothing, polyArray, False)
                ret = jdb.WritePolygon3DArray(JobData.PolygonArray)
                If ret <> DB_ERR_OK Then
                    g_strErrMsg.Add(jdb.GetErrorMsg(ret))
                    GoTo ENDSIGN
                End If
                ' Set only once the polygon write has succeeded.
                RealJobFile_HAIGID = True


                Dim dirx As String
                dirx = ConvData.ConvSettings.JobPath
                ' A trailing separator is added when missing so the job name can be appended
                ' directly.
                If dirx.EndsWith(Const_DirectorySeparator) = False Then
                    dirx = dirx & Const_DirectorySeparator
                End If

                DataPath = dirx
                RealJobFile = DataPath & ConvData.ConvSettings.JobName & BasicTool.JobExtension
                RealHistoryFile = DataPath & ConvData.ConvSettings.JobName & My.Resources.HistoryDBName

                If JoinCheck = True Then
                    tbl.Close()
                    jdb.Close()

                    tbl = Nothing
                    jdb = Nothing
                End If

                ' Brace grouping runs only when neither g_STB_APP nor g_KJY_APP is True; messages
                ' gathered in pAll are copied into g_strErrMsg.
                If g_STB_APP = False And g_KJY_APP = False Then

                    Dim pAll As New List(Of String)

                    If ConvData.ConvSettings.GroupingBraceV = 1 Then
                        Call RyodangBraceVee(f, "", pAll)
                    End If

                    If ConvData.ConvSettings.GroupingBraceH = 1 Then
                        Call RyodanBraceH2(f, "", pAll)
                    End If

                    If pAll.Count > 0 Then

                        Dim cnt As Integer

                        For cnt = 0 To pAll.Count - 1
                            g_strErrMsg.Add(pAll(cnt))
                        Next cnt
                    End If

                End If

                g_ImportComplete = True

            End If

        End If
' Common exit for every failure after the file was read and for the normal end: the gauge is
' closed and the cursor restored.
ENDSIGN:

        GaugeProgress.GaugeClose()
        f.Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Sizes the titles 0..3 and fills the three setup stage slots, so the index constants must
    ''' stay within 0..3.
    ''' </summary>
    Private Sub SetGaugeTitleArray()
        ReDim GaugeTitle(3)

        GaugeTitle(G1_Kei001) = G1
        GaugeTitle(G2_DWTNAME) = G2
        GaugeTitle(G3_ConvertCData) = G3
    End Sub

    ''' <summary>
    ''' Replaces the setup titles with twenty conversion titles in slots 1 to 20; slot 0 stays
    ''' Nothing.
    ''' </summary>
    Private Sub SetGaugeTitleConvert()

        ReDim GaugeTitle(20)

        GaugeTitle(1) = S01
        GaugeTitle(2) = S02
        GaugeTitle(3) = S03
        GaugeTitle(4) = S04
        GaugeTitle(5) = S05
        GaugeTitle(6) = S06
        GaugeTitle(7) = S07
        GaugeTitle(8) = S08
        GaugeTitle(9) = S09
        GaugeTitle(10) = S10
        GaugeTitle(11) = S11
        GaugeTitle(12) = S12
        GaugeTitle(13) = S13
        GaugeTitle(14) = S14
        GaugeTitle(15) = S15
        GaugeTitle(16) = S16
        GaugeTitle(17) = S17
        GaugeTitle(18) = S18
        GaugeTitle(19) = S19
        GaugeTitle(20) = S20

    End Sub

    ''' <summary>
    ''' Derives grid size, ground story and story grouping from stb14, checks and writes KEI001 and
    ''' KEI002, then reads BLDSTD; returns True only if every step succeeds, and it sets the
    ''' application flags as a side effect.
    ''' </summary>
    Private Function ReadEotSystem01() As Boolean
        ReadEotSystem01 = False
        '-----------------------------------------
        ' 通り芯取り込み
        '-----------------------------------------
        Dim tbl As DB
        Dim ret As Integer
        tbl = New DB(JobFile, "")

        Dim appname As String

        appname = UCase(Trim(stb14.StbCommon.app_name))

        ' Each marker is tested separately by substring, so one name can set several flags; this
        ' function only ever sets them True.
        If InStr(appname, stbap_EEW) > 0 Then
            g_STB_APP = True

        End If
        If InStr(appname, stbap_EEstep) > 0 Then
            g_KJY_APP = True

        End If
        If InStr(appname, stbap_KJY) > 0 Then
            g_KJY_APP = True

        End If
        If InStr(appname, stbap_EXT) > 0 Then
            g_EXT_APP = True

        End If

        Dim sProjName As String
        sProjName = Trim(appname)

        '-----------------------------------------

        'コントロール
        GaugeProgress.GaugePercent(0, GaugeTitle(G1_Kei001))

        '******************************************
        'マトリックス設定
        '******************************************
        Call CalcMatrix()

        Call GetTableConvertControl()


        Dim kawase As Integer

        ' Taken from the first story before the ground level search below.
        GL1 = -stb14.StbModel.StbStories.StbStory(0).height

        Dim cnt As Integer
        Dim cnt1 As Integer
        Dim cnt2 As Integer
        Dim cnt3 As Integer

        cnt = 0
        cnt1 = 0
        cnt2 = 0
        cnt3 = 1
        Dim d_1 As Double
        d_1 = 0

        Dim j As Integer
        Dim kai1 As Integer
        Dim kai2 As Integer
        Dim kai3 As Integer

        ' Finds the first story with height >= 0 and picks, between it and the story below, the
        ' one nearer zero in absolute height as ground; KKAI is its 1-based number and GL its
        ' negated height. Heights {-50, 3000}: 50 < 3000, so KKAI=1, GL=50. Heights {-3000, 200}:
        ' KKAI=2, GL=-200. Ties pick the upper story; if no height is >= 0, KKAI stays 1 and GL 0.
        For j = 0 To stb14.StbModel.StbStories.StbStory.Count - 1

            If stb14.StbModel.StbStories.StbStory(j).height >= 0 Then
                kawase = 20
                GaugeProgress.GaugePercent(kawase * j / stb14.StbModel.StbStories.StbStory.Count, GaugeTitle(G1_Kei001))

                If j = 0 Then

                    cnt3 = j + 1
                    d_1 = -stb14.StbModel.StbStories.StbStory(j).height
                    Exit For

                ElseIf j > 0 And Math.Abs(stb14.StbModel.StbStories.StbStory(j - 1).height) < Math.Abs(stb14.StbModel.StbStories.StbStory(j).height) Then

                    cnt3 = j
                    d_1 = -stb14.StbModel.StbStories.StbStory(j - 1).height
                    Exit For

                Else

                    cnt3 = j + 1
                    d_1 = -stb14.StbModel.StbStories.StbStory(j).height
                    Exit For
                End If
            End If
        Next

        Dim i As Integer
        Dim uncnt As Integer

        uncnt = 0

        ' kai1 counts STBKIND_CHIKA stories, kai3 counts STBKIND_OYAJI stories and kai2 takes the
        ' rest of the Count-1 story spans.
        For i = 0 To stb14.StbModel.StbStories.StbStory.Count - 1


            If stb14.StbModel.StbStories.StbStory(i).kind = STBKIND_CHIKA Then
                uncnt += 1

            End If

        Next

        Dim upcnt As Integer
        upcnt = 0


        For i = 0 To stb14.StbModel.StbStories.StbStory.Count - 1

            If stb14.StbModel.StbStories.StbStory(i).kind = STBKIND_OYAJI Then
                upcnt += 1
            End If
        Next

        kai1 = uncnt
        kai2 = stb14.StbModel.StbStories.StbStory.Count - 1 - uncnt - upcnt
        kai3 = upcnt

        ' When the kinds leave no middle group, kai1 falls back to the stories below the ground
        ' found above. Example: three stories with one CHIKA and one OYAJI give kai2 = 3-1-1-1 =
        ' 0; with KKAI 1 this yields kai1=0, kai2=1, kai3=1. In every branch the three sum to
        ' Count-1, so Nspz is the number of story spans.
        If kai2 <= 0 Then

            If cnt3 = 1 Then
                kai1 = 0
                kai2 = stb14.StbModel.StbStories.StbStory.Count - 1 - upcnt
                kai3 = upcnt

            Else
                kai1 = cnt3 - 1
                kai2 = stb14.StbModel.StbStories.StbStory.Count - 1 - kai1 - upcnt
                kai3 = upcnt

            End If
        End If


        ' Xspan and Yspan are axis counts minus one, the number of spans; NearL and Z0level are
        ' fixed values.
        JobData.KEI001 = New KEI001xStructure With {.Title = stb14.StbCommon.project_name,
                                                        .Xspan = stb14.StbModel.StbAxes.StbX_Axis.Count - 1,
                                                        .Yspan = stb14.StbModel.StbAxes.StbY_Axis.Count - 1,
                                                        .Zkai1 = kai1,
                                                        .Zkai2 = kai2,
                                                        .Zkai3 = kai3,
                                                        .KKAI = cnt3,
                                                        .GL = d_1,
                                                        .NearL = 10,
                                                        .Z0level = 0}

        Nspx = JobData.KEI001.Xspan
        Nspy = JobData.KEI001.Yspan
        Nspz = JobData.KEI001.Zkai1 + JobData.KEI001.Zkai2 + JobData.KEI001.Zkai3

        'データチェック処理
        Dim Ret2 As DataCheck.ReturnMessage


        GaugeProgress.GaugePercent(25, GaugeTitle(G1_Kei001))
        Ret2 = New DataCheck.ReturnMessage
        DataCheck.CheckKEI001(JobData.KEI001, Ret2)

        ' CheckKEI001 errors are copied into g_strErrMsg and the function returns False before
        ' anything is written.
        If Ret2.ErrorMessage.Count > 0 Then

            For cnt1 = 1 To Ret2.ErrorMessage.Count
                g_strErrMsg.Add(Ret2.ErrorMessage(cnt1 - 1))  'KJYAPPで必要
            Next

            GoTo ENDSIGN

        End If

        'DBに書込み
        STBcode = tbl.WriteKEI001(JobData.KEI001)
        If STBcode <> DB_ERR_OK Then
            g_strErrMsg.Add(tbl.GetErrorMsg(STBcode))
            GoTo ENDSIGN

        End If

        'Gauge
        Call AddMENUONOFF(1111, 1)

        ' Span arrays hold one length per span at indices 1..N, and index 0 stays 0. Example: X
        ' distances {0, 6000, 13000} give g_dblXSpan = {0, 6000, 7000}; Z spans are height
        ' differences of consecutive stories.
        ReDim g_dblXSpan(JobData.Nspx)

        ReDim g_dblYSpan(JobData.Nspy)

        ReDim g_dblZSpan(JobData.Nspz)

        GaugeProgress.GaugePercent(30, GaugeTitle(G1_Kei001))

        For cnt = 1 To JobData.Nspx

            kawase = 20

            GaugeProgress.GaugePercent(30 + kawase * cnt / JobData.Nspx, GaugeTitle(G1_Kei001))


            g_dblXSpan(cnt) = stb14.StbModel.StbAxes.StbX_Axis(cnt).distance - stb14.StbModel.StbAxes.StbX_Axis(cnt - 1).distance
        Next

        GaugeProgress.GaugePercent(50, GaugeTitle(G1_Kei001))

        For cnt = 1 To JobData.Nspy

            kawase = 10

            GaugeProgress.GaugePercent(50 + kawase * cnt / JobData.Nspy, GaugeTitle(G1_Kei001))

            g_dblYSpan(cnt) = stb14.StbModel.StbAxes.StbY_Axis(cnt).distance - stb14.StbModel.StbAxes.StbY_Axis(cnt - 1).distance
        Next

        GaugeProgress.GaugePercent(70, GaugeTitle(G1_Kei001))

        For cnt = 1 To JobData.Nspz

            kawase = 20

            GaugeProgress.GaugePercent(70 + kawase * cnt / JobData.Nspz, GaugeTitle(G1_Kei001))

            g_dblZSpan(cnt) = stb14.StbModel.StbStories.StbStory(cnt).height - stb14.StbModel.StbStories.StbStory(cnt - 1).height
        Next


        GaugeProgress.GaugePercent(90, GaugeTitle(G1_Kei001))
        JobData.KEI002 = New KEI002xStructure With {.Xspan = g_dblXSpan, .Yspan = g_dblYSpan, .Zspan = g_dblZSpan}

        Ret2 = New DataCheck.ReturnMessage
        ' A failed span check returns False before KEI002 is written.
        DataCheck.CheckKEI002(JobData.KEI002, Ret2, False)
        If Ret2.ErrorMessage.Count > 0 Then
            GoTo ENDSIGN

        End If
        'checkNGなしの場合のみ
        'DBに書込み (kei002)
        STBcode = tbl.WriteKEI002(JobData.KEI002)
        If STBcode <> DB_ERR_OK Then
            g_strErrMsg.Add(tbl.GetErrorMsg(STBcode))
            GoTo ENDSIGN

        End If

        Call AddMENUONOFF(1112, 1)

        ' BLDSTD is read from the job only after KEI002 is stored; OnStb14Clicked later replaces
        ' it with the system table copy.
        STBcode = tbl.ReadBLDSTD(BLDSTD)

        If STBcode <> DB_ERR_OK Then

            g_strErrMsg.Add(tbl.GetErrorMsg(STBcode))
            GoTo ENDSIGN

        End If

        ReadEotSystem01 = True

' Reached on success and on failure alike, so the gauge always ends at 100 percent.
ENDSIGN:
        GaugeProgress.GaugePercent(100, GaugeTitle(G1_Kei001))
    End Function

    ''' <summary>
    ''' Builds a name and a hidden flag for every grid line in X, Y and Z from stb14, checks and
    ''' writes them as DWTNAME and, if any line is hidden, DWTHIDE; it needs Nspx, Nspy and Nspz
    ''' from ReadEotSystem01 and returns True on success.
    ''' </summary>
    Private Function ReadEtTblcolumnbase() As Boolean
        ReadEtTblcolumnbase = False
        Dim tbl As DB
        Dim ret As Integer

        tbl = New DB(JobFile, "")

        '-----------------------------------------
        '通り芯および通り芯非表示(データ設定中に通り芯非表示の設定を行う)
        '-----------------------------------------

        Dim kawase As Integer
        Dim rectot As Integer


        kawase = 0
        GaugeProgress.GaugePercent(kawase, GaugeTitle(G2_DWTNAME))


        ' Total grid lines, used to spread progress: Nspx=2, Nspy=1, Nspz=3 give 3+2+4 = 9 lines,
        ' about 11 percent each.
        rectot = Nspx + 1 + Nspy + 1 + Nspz + 1

        JikuName = New DWTNAMExStructure
        JikuHide = New DWTHIDExStructure

        ' Arrays are sized 0..N+1 with lines stored at 1..N+1; index 0 is not filled.
        ReDim JikuName.Xname(0 To Nspx + 1)
        ReDim JikuName.Yname(0 To Nspy + 1)
        ReDim JikuName.Zname(0 To Nspz + 1)

        ReDim JikuHide.Xhide(0 To Nspx + 1)
        ReDim JikuHide.Yhide(0 To Nspy + 1)
        ReDim JikuHide.Zhide(0 To Nspz + 1)


        'X
        For kaisu As Integer = 1 To (Nspx + 1)

            kawase = kawase + 1

            GaugeProgress.GaugePercent(kawase / rectot * 100, GaugeTitle(G2_DWTNAME))

            ' A line gets the default prefix plus its 1-based number, replaced by its trimmed name
            ' when that is non-blank; a dummy axis always takes its trimmed name, so a blank dummy
            ' ends up blank.
            JikuName.Xname(kaisu) = DefaultJikuX & Format(kaisu, "")

            If Trim(stb14.StbModel.StbAxes.StbX_Axis(kaisu - 1).name) <> "" Then

                JikuName.Xname(kaisu) = Trim(stb14.StbModel.StbAxes.StbX_Axis(kaisu - 1).name)

            End If


            If stb14.StbModel.StbAxes.StbX_Axis(kaisu - 1).isdummy = True Then
                JikuName.Xname(kaisu) = Trim(stb14.StbModel.StbAxes.StbX_Axis(kaisu - 1).name)

            End If


            ' With ToriJikuHidden set, a line with a blank name is flagged hidden; Y and Z lines
            ' below follow the same rules.
            If BasicTool.DevelopmentFlag.ToriJikuHidden = True Then

                If Trim(stb14.StbModel.StbAxes.StbX_Axis(kaisu - 1).name) = "" Then

                    JikuHide.Xhide(kaisu) = 1

                End If

            End If


        Next

        'Y
        For kaisu As Integer = 1 To (Nspy + 1)

            kawase = kawase + 1

            GaugeProgress.GaugePercent(kawase / rectot * 100, GaugeTitle(G2_DWTNAME))

            JikuName.Yname(kaisu) = DefaultJikuY & Format(kaisu, "")

            If Trim(stb14.StbModel.StbAxes.StbY_Axis(kaisu - 1).name) <> "" Then
                JikuName.Yname(kaisu) = Trim(stb14.StbModel.StbAxes.StbY_Axis(kaisu - 1).name)

            End If


            If stb14.StbModel.StbAxes.StbY_Axis(kaisu - 1).isdummy = True Then
                JikuName.Yname(kaisu) = Trim(stb14.StbModel.StbAxes.StbY_Axis(kaisu - 1).name)

            End If

            If BasicTool.DevelopmentFlag.ToriJikuHidden = True Then

                If Trim(stb14.StbModel.StbAxes.StbY_Axis(kaisu - 1).name) = "" Then

                    JikuHide.Yhide(kaisu) = 1

                End If

            End If

        Next


        'Z
        For kaisu As Integer = 1 To (Nspz + 1)

            kawase = kawase + 1

            GaugeProgress.GaugePercent(kawase / rectot * 100, GaugeTitle(G2_DWTNAME))

            JikuName.Zname(kaisu) = DefaultJikuZ & Format(kaisu, "")


            If Trim(stb14.StbModel.StbStories.StbStory(kaisu - 1).name) <> "" Then
                JikuName.Zname(kaisu) = Trim(stb14.StbModel.StbStories.StbStory(kaisu - 1).name)

            End If


            If stb14.StbModel.StbStories.StbStory(kaisu - 1).isdummy = True Then
                JikuName.Zname(kaisu) = Trim(stb14.StbModel.StbStories.StbStory(kaisu - 1).name)

            End If

            If BasicTool.DevelopmentFlag.ToriJikuHidden = True Then

                If Trim(stb14.StbModel.StbStories.StbStory(kaisu - 1).name) = "" Then

                    JikuHide.Zhide(kaisu) = 1

                End If

            End If

        Next

        JikuName.Kei = 10
        Dim Ret2 As New DataCheck.ReturnMessage
        ' A failed name check returns False without writing or logging.
        DataCheck.CheckJikuName(JikuName, Ret2, False)
        If Ret2.ErrorMessage.Count > 0 Then

            GoTo ENDSIGN

        End If

        'DBに書込み
        STBcode = tbl.WriteDWTNAME(JikuName)

        If STBcode <> DB_ERR_OK Then
            g_strErrMsg.Add(tbl.GetErrorMsg(STBcode))
            GoTo ENDSIGN

        End If

        Call AddMENUONOFF(1113, 1)


        ' The three hide arrays are scanned in turn, and DWTHIDE is written only when at least one
        ' line is flagged, so a job whose lines all have names gets no DWTHIDE record.
        If BasicTool.DevelopmentFlag.ToriJikuHidden = True Then

            Dim T As Integer
            T = 0

            For k As Integer = 1 To UBound(JikuHide.Xhide)
                If JikuHide.Xhide(k) = 1 Then
                    T = 1
                    Exit For
                End If
            Next k
            If T = 0 Then
                For k As Integer = 1 To UBound(JikuHide.Yhide)

                    If JikuHide.Yhide(k) = 1 Then
                        T = 1
                        Exit For
                    End If
                Next k
            End If
            If T = 0 Then
                For k As Integer = 1 To UBound(JikuHide.Zhide)
                    If JikuHide.Zhide(k) = 1 Then
                        T = 1
                        Exit For
                    End If
                Next k
            End If


            If T = 1 Then
                STBcode = tbl.WriteDWTHIDE(JikuHide)
                If STBcode <> DB_ERR_OK Then
                    g_strErrMsg.Add(tbl.GetErrorMsg(STBcode))
                    GoTo ENDSIGN
                End If
                Call AddMENUONOFF(1114, 1)
            End If
        End If



        kawase = 100
        GaugeProgress.GaugePercent(kawase, GaugeTitle(G2_DWTNAME))


        ReadEtTblcolumnbase = True

' Reached on success and on failure, so the gauge is always left at 100 percent.
ENDSIGN:
        kawase = 100
        GaugeProgress.GaugePercent(kawase, GaugeTitle(G2_DWTNAME))

    End Function

End Module
