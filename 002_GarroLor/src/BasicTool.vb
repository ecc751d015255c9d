' Shared helpers: a borderless progress window drawn into a bitmap, a set of feature switches, and
' per-user settings kept as an XML file. GaugeShow must run before GaugePercent, which finds the
' picture box by name and repaints the label, bar and step circles. GaugeClose disposes the window
' so that the next GaugeShow builds a new one. Each settings property first calls PrepareXmlInfo,
' which creates the file with empty values when it is absent or else loads it into the shared
' XmlInfo cache; a setter then changes one field and rewrites the whole file.
Imports System.IO
Imports System.Xml.Serialization

Public Class BasicTool

#Region "プログラム情報クラス"
    ''' <summary>
    ''' XmlSerializer maps each public field to an element of the settings file. Renaming a field
    ''' therefore changes the file format, and the stored value no longer reaches the renamed field.
    ''' </summary>
    Public Class DataInfo
        Public JobName As String
        Public JobFile As String
        Public TableFile As String
        Public EvvavoHaspUserName As String
    End Class
#End Region

    ''' <summary>
    ''' All state is Shared, so only one progress window exists per process, and every caller draws
    ''' on the same form, picture box and step arrays.
    ''' </summary>
    Public Class GaugeProgress
        ' 表示関係定数
        Friend Const MarkerGap As Integer = 5
        Friend Const FontFamilyName As String = "Meiryo UI"
        Friend Const FontSize As Single = 9.0F
        Friend Const MinWidth As Integer = 300
        ''' <summary>
        ''' This matches the 38-pixel base height that GaugeShow starts from, before it adds 10 for
        ''' multi-step windows.
        ''' </summary>
        Friend Const BaseHeight As Integer = 38
        Private Const gaugeLeftMargin As Integer = 60
        Private Const gaugeTopMargin As Integer = 15
        Private Const gaugeCircleR As Integer = 6
        Private Const gaugeCircleSpW As Integer = 2
        ' フォーム
        Public Shared GaugeForm As Form
        ' コントロール
        Friend Shared _gaugeBox As PictureBox
        ' 進捗操作
        Private Shared gaugeTxt As String() ' 進捗ラベル表示内容
        ''' <summary>
        ''' Index 0 is unused in both arrays. Slots 1 to UBound hold one label and its last reported
        ''' percentage for each step, which GaugePercent matches by label text.
        ''' </summary>
        Private Shared gaugePer As Integer() ' 各進捗値

        ''' <summary>
        ''' Calling this when no window exists only clears the field. Setting the field to Nothing
        ''' makes the next GaugeShow create a fresh form and picture box.
        ''' </summary>
        Public Shared Sub GaugeClose()
            If (GaugeForm IsNot Nothing) Then
                GaugeForm.Close()
                GaugeForm.Dispose()
            End If
            GaugeForm = Nothing
        End Sub
        ''' <summary>
        ''' 進捗ダイアログ表示（オープン時処理）
        ''' </summary>
        Public Shared Sub GaugeShow(txt() As String, Optional OwnerForm As Form = Nothing)
            ' The window is shown modelessly, so the caller keeps running and must call
            ' GaugePercent to draw anything and GaugeClose to remove it.
            Dim gaugeFormWidth As Integer = 300
            Dim gaugeFormHeight As Integer = 38
            Dim gaugeMultiFlg As Boolean = False

            ' Labels are read from index 1 upward, so an array holding only element 0 shows
            ' nothing. An array of n+1 elements gives n steps, and more than one step turns on the
            ' extra height and the step circles.
            Dim cnt As Integer = UBound(txt)
            If (cnt = 0) Then
                Exit Sub
            End If
            If (1 < cnt) Then
                gaugeMultiFlg = True
            End If

            ' 円表示のための幅計算（円の直径　ｘ　個数　＋　余白ｘ個数＋１）20171206
            ReDim gaugeTxt(cnt)
            ReDim gaugePer(cnt)
            Dim gcw As Integer
            For n As Integer = 1 To cnt
                gaugeTxt(n) = txt(n)
                gaugePer(n) = 0
            Next
            ' The width is one 6-pixel circle per step plus a 2-pixel gap on each side. For
            ' example, 37 steps need 6*37+2*38 = 298 and keep the 300 minimum, while 38 steps need
            ' 306, which widens the form.
            gcw = gaugeCircleR * cnt + gaugeCircleSpW * (cnt + 1)
            If (MinWidth < gcw) Then
                gaugeFormWidth = gcw
            End If

            If (gaugeMultiFlg) Then
                gaugeFormHeight = gaugeFormHeight + 10
            End If

            If (GaugeForm Is Nothing) Then
                GaugeForm = New Form
            End If

            GaugeForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            GaugeForm.Margin = New Padding(0)
            GaugeForm.Padding = New Padding(0)

            ' The window is hidden while it is resized and positioned manually, so it is not seen
            ' at a default place first.
            GaugeForm.Visible = False
            GaugeForm.Size = New Size(New Point(gaugeFormWidth, gaugeFormHeight))
            GaugeForm.StartPosition = FormStartPosition.Manual
            GaugeForm.ShowInTaskbar = False
            If (OwnerForm Is Nothing) Then
                ' The window is centred on the primary screen when no owner is given, otherwise on
                ' the owner's bounds. The division gives a fractional value, which VB rounds when
                ' it assigns it to the integer Left and Top.
                GaugeForm.Left = (Screen.PrimaryScreen.Bounds.Width - gaugeFormWidth) / 2
                GaugeForm.Top = (Screen.PrimaryScreen.Bounds.Height - gaugeFormHeight) / 2
            Else
                GaugeForm.Left = OwnerForm.Left + (OwnerForm.Width - gaugeFormWidth) / 2
                GaugeForm.Top = OwnerForm.Top + (OwnerForm.Height - gaugeFormHeight) / 2
            End If

            GaugeForm.SuspendLayout()

            ' The picture box is created only once per form. A form kept from an earlier call
            ' keeps its existing box, including that box's earlier size and bitmap.
            If (GaugeForm.Controls.Find(gaugePictureBoxThisName, False).Length = 0) Then
                _gaugeBox = New PictureBox
                With _gaugeBox
                    .Name = gaugePictureBoxThisName
                    .Width = gaugeFormWidth
                    .Height = gaugeFormHeight
                    .Visible = True
                    .TabIndex = 0
                    .Left = 0
                    .Top = 0
                    .Dock = DockStyle.Fill
                    .BorderStyle = BorderStyle.Fixed3D
                    .BackColor = Color.White
                End With

                GaugeForm.Controls.Add(_gaugeBox)
                _gaugeBox.BringToFront()
            End If

            _gaugeBox.Visible = True
            GaugeForm.Visible = True

            GaugeForm.Size = New Size(New Point(gaugeFormWidth, gaugeFormHeight))

            GaugeForm.ResumeLayout(True)
        End Sub

        ''' <summary>
        ''' 進捗表示
        ''' </summary>
        Public Shared Sub GaugePercent(Per As Integer, txt As String)
            ' Static locals keep the last drawn text and clamped percentage between calls. They
            ' are used to skip redrawing when nothing visible would change.
            Static tmpTxtR As String ' 前回更新時の表示内容
            Static tmpPerR As Integer ' 前回更新時の円進捗

            Dim tmp As Integer
            Dim posTxtR As New Point
            Dim posTxt2R As Point
            Dim sP As SizeF
            Dim n As Integer
            Dim flg As Boolean

            ' Calls made before GaugeShow, or after GaugeClose, return without drawing.
            If (GaugeForm Is Nothing) Then
                Exit Sub
            End If
            If (GaugeForm.Controls.Find(gaugePictureBoxThisName, False).Length = 0) Then
                Exit Sub
            End If

            Dim cnt As Integer = UBound(gaugeTxt)
            Dim nn As Integer = 0
            Dim gmf As Boolean = False

            ' 円表示中はラベルを表示するよう変更20171206
            For n = 1 To cnt
                If gaugeTxt(n) = txt Then
                    gaugePer(n) = Per
                    nn = n
                End If
            Next
            ' 円個数＝複数の時（両用）の時に０％にならないから加工1018
            If (1 < cnt) Then
                gmf = True
            End If

            ' A different label invalidates the cache, so the first call for a new step always
            ' redraws.
            If (tmpTxtR <> txt) Then
                tmpTxtR = ""
                tmpPerR = -1
            End If

            ' tmp is the value clamped to 0..100. For Per = 0, tmp keeps its fresh value of 0, and
            ' a drop to 0 from a higher value resets the cache so the cleared bar gets drawn.
            Select Case Per
                Case 0
                    If (Per < tmpPerR) Then
                        tmpPerR = -1
                    End If
                Case Is < 0
                    tmp = 0
                Case Is > 100
                    tmp = 100
                Case Else
                    tmp = Per
            End Select

            Dim txtstr As String = txt
            ' With an empty label the percentage itself is shown. Str(50) yields " 50", and LTrim
            ' removes the sign space to give "50%".
            If txtstr = "" Then
                txtstr = LTrim(Str(tmp)) & "%"
            End If

            ' A redraw happens when the shown text or the clamped value differs from the last
            ' drawing. An empty label always redraws.
            If (tmpTxtR <> txtstr) Or (tmp <> tmpPerR) Then
                flg = True
            ElseIf (txt = "") Then
                flg = True
            Else
                flg = False
            End If

            If (flg) Then
                GaugeForm.SuspendLayout()

                _gaugeBox = GaugeForm.Controls.Find(gaugePictureBoxThisName, False)(0)
                ' Drawing goes into the picture box's Image bitmap rather than its screen surface,
                ' so the result survives repaints. This Graphics must be disposed here because it
                ' is not reused.
                Dim g As Graphics = GetCanvasGraphics(_gaugeBox)
                Dim f As Font = New Font(FontFamilyName, FontSize, FontStyle.Regular)
                Dim sf As StringFormat = StringFormat.GenericDefault
                Dim podeBarColor As Brush = New SolidBrush(Color.DeepSkyBlue)
                Dim podeOlive As Brush = New SolidBrush(Color.DarkOliveGreen)
                Dim padeWhite As Brush = New SolidBrush(Color.White)

                sP = g.MeasureString(txtstr, f, 1000, sf)

                Dim nTxtW As Single = sP.Width
                Dim nTxtH As Single = sP.Height

                ' センタリング
                Dim posTxtX As Single = (_gaugeBox.Width - nTxtW) / 2
                Dim posTxtY As Single = (_gaugeBox.Height - nTxtH) / 2

                ' 円分上に上げる
                If (gmf) Then
                    ' With several steps the text is raised 4 pixels to leave room for the circle
                    ' row along the bottom edge.
                    posTxtY = posTxtY - 4
                End If

                posTxtR.X = 0
                posTxt2R.X = _gaugeBox.ClientSize.Width
                posTxtR.Y = 0
                posTxt2R.Y = _gaugeBox.ClientSize.Height
                ' The whole client area is painted white first, which erases the previous bar and
                ' text before anything is drawn again.
                g.FillRectangle(padeWhite, posTxtR.X, posTxtR.Y, posTxt2R.X - posTxtR.X, posTxt2R.Y - posTxtR.Y)

                g.DrawString(txtstr, f, podeOlive, posTxtX, posTxtY)

                If (tmp <> 0) Then
                    posTxtR.X = 0
                    ' The bar width uses Per directly. For example, a client width of 296 with Per
                    ' 50 gives 296*50/100 = 148 pixels, rounded when it is stored in the integer
                    ' X.
                    posTxt2R.X = _gaugeBox.ClientSize.Width * Per / 100
                    posTxtR.Y = 0
                    posTxt2R.Y = _gaugeBox.ClientSize.Height
                    g.FillRectangle(podeBarColor, posTxtR.X, posTxtR.Y, posTxt2R.X, posTxt2R.Y)
                    ' The text is drawn a second time after the bar so that it stays visible on
                    ' top of the filled area.
                    g.DrawString(txtstr, f, podeOlive, posTxtX, posTxtY)
                End If

                ' 円表示追加20171203--------------
                If (gmf) Then
                    Dim pn As Pen = New Pen(podeOlive)
                    Dim padeCL As Brush = New SolidBrush(Color.LawnGreen)
                    Dim w As Single = gaugeCircleR

                    ' The circles are right-aligned on an 8-pixel pitch, 8 pixels above the
                    ' bottom. Steps at 100 are filled olive, the current step nn is filled light
                    ' green, and all steps get an outline.
                    posTxtX = _gaugeBox.ClientSize.Width - (8 * cnt)
                    posTxtY = _gaugeBox.ClientSize.Height - 8
                    For n = 1 To cnt
                        If (gaugePer(n) = 100) Then
                            g.FillEllipse(podeOlive, posTxtX, posTxtY, w, w)
                        Else
                            If (n = nn) Then
                                g.FillEllipse(padeCL, posTxtX, posTxtY, w, w)
                            End If
                        End If
                        g.DrawEllipse(pn, posTxtX, posTxtY, w, w)
                        posTxtX = posTxtX + 8
                    Next
                    pn.Dispose()
                    padeCL.Dispose()
                End If

                padeWhite.Dispose()
                podeBarColor.Dispose()
                podeOlive.Dispose()

                ' The cache stores the values actually drawn, including the generated percentage
                ' text. The next call compares against these.
                tmpTxtR = txtstr
                tmpPerR = tmp

                g.Dispose()
                f.Dispose()
                sf.Dispose()
                ' Exceptions from forcing the repaint are ignored, so a failed refresh does not
                ' interrupt the work that reports progress.
                Try
                    _gaugeBox.Update()
                    _gaugeBox.Refresh()
                    GaugeForm.Update()
                    GaugeForm.Refresh()
                Catch ex As Exception
                End Try
                GaugeForm.ResumeLayout()
            End If
        End Sub
        ''' <summary>
        ''' The bitmap is created only when the box has no image, using the client size at that
        ''' moment. Later size changes do not resize it. The caller owns and must dispose the
        ''' returned Graphics.
        ''' </summary>
        Friend Shared Function GetCanvasGraphics(ByVal pic As PictureBox) As Graphics
            If pic.Image Is Nothing Then
                Dim bmp As Bitmap = New Bitmap(pic.ClientRectangle.Width, pic.ClientRectangle.Height)
                pic.Image = bmp
            End If
            Return Graphics.FromImage(pic.Image)
        End Function
    End Class

#Region "機能制御フラグ"
    ''' <summary>
    ''' Each switch is either a constant True or mirrors SoftwareCenterFlag, so the registry-based
    ''' switches are re-evaluated on every access.
    ''' </summary>
    Public Class DevelopmentFlag
        ' Trueにすると環境設定表示、New時表示、機能有効となります
        Public Shared ReadOnly Property WallSideOutIn() As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property GirderBeamSideLeftRight As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property SlabCantiBaseTipEdgeNo As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property ColGirJointSTA As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property BeamConSpecSTA As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property DiaphragmFlag As Boolean
            Get
                ' The registry value is read here, but the property returns False in every case.
                Dim D As Boolean = SoftwareCenterFlag
                Dim R As Boolean = False
                Return R
            End Get
        End Property
        Public Shared ReadOnly Property TblKozaiFlag As Boolean
            Get
                If (SoftwareCenterFlag) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        Public Shared ReadOnly Property VOIDstaFlag As Boolean
            Get
                If (SoftwareCenterFlag) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        ' SBImap40 20171226
        Public Shared ReadOnly Property DrawKuiListFlag As Boolean
            Get
                If (SoftwareCenterFlag) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        Public Shared ReadOnly Property HariDanmenListSlabKaburiFlag As Boolean
            Get
                If (SoftwareCenterFlag) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Public Shared ReadOnly Property ArrangeFrameCopyZ() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property ArrangeSearchGUID() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property FuseJikuDrawing() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property FuseJikuSekozuDrawing() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property StaChangePolyCalc1() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property DrawLayerFuseJikuList() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property ArrangeKabegumi() As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property CantiSlabHaunchTaper() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
        Public Shared ReadOnly Property SakuzuTableManager() As Boolean
            Get
                Return SoftwareCenterFlag
            End Get
        End Property
    End Class
#End Region ' 機能制御フラグ

#Region "メンバー"
    Private Shared XmlInfo As DataInfo
    ''' <summary>
    ''' 差分ツールの名前
    ''' </summary>
    Friend Const ToolName = "DiffTool"
    Friend Const ToolDisplayName = "差分ツール"
    ''' <summary>
    ''' ジョブの拡張子
    ''' </summary>
    Public Const JobExtension = ".sirDB"
    Friend Const SystemExtension = ".sirSys"

    Friend Shared IsEnabled As Boolean

    ''' <summary>
    ''' The settings file sits directly in the roaming application-data folder, named from ToolName
    ''' plus XmlExt.
    ''' </summary>
    Private Shared XmlFilePath As String = System.Environment.GetFolderPath(
        Environment.SpecialFolder.ApplicationData) & "\" & ToolName & XmlExt
    ''' <summary>オーナーフォーム</summary>
    Private Shared OwnerForm As Form = Nothing
#End Region 'メンバー

    ''' <summary>
    ''' 差分ツールのバージョン
    ''' </summary>
    Public Shared ReadOnly Property SystemVersion As String
        Get
            ' Always returns an empty string.
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' HASPログインユーザーネーム　取得・設定
    ''' </summary>
    Public Shared Property EvvavoHaspUserName As String
        Get
            ' Assigning to the property name inside Get sets its return value. The file is read by
            ' PrepareXmlInfo and then read again by GetXmlInfo.
            PrepareXmlInfo()
            EvvavoHaspUserName = GetXmlInfo().EvvavoHaspUserName
            ' A stored value that is missing or empty falls back to the current Windows user name.
            ' That fallback is not written back to the file.
            If (EvvavoHaspUserName Is Nothing Or EvvavoHaspUserName = "") Then
                EvvavoHaspUserName = My.User.Name
            End If
        End Get
        Set(ByVal value As String)
            ' PrepareXmlInfo must run first so that XmlInfo holds the current file contents. Only
            ' this one field then changes before the whole object is rewritten.
            PrepareXmlInfo()
            XmlInfo.EvvavoHaspUserName = value
            SetXmlInfo(XmlInfo)
        End Set
    End Property

    Public Shared Sub DbErrorMessageShowDialog(FormText As String,
                                               ErrorMessage As List(Of String))
        Dim errstr As String = ""
        errstr = "項目名間違い　他"
        ' Each message goes on its own line after a fixed header, and all but the last get a
        ' trailing "、". For example, {"A","B"} gives header, "A、", "B". An empty list shows only
        ' the header.
        For i As Integer = 0 To ErrorMessage.Count - 1
            errstr = errstr & vbCrLf & ErrorMessage(i)
            If i < ErrorMessage.Count - 1 Then
                errstr = errstr & "、"
            End If
        Next
        MessageBox.Show(errstr, FormText,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Jikuテーブル項目名リストを返す
    ''' </summary>
    Friend Shared Function BuildItemList(Optional fz As Boolean = False) As List(Of String)
        Dim jl As New List(Of String)
        ' With fz the list starts with an empty entry, giving 13 items instead of 12. A new list
        ' is built on each call, so callers may change it.
        If (fz) Then
            jl.Add("")
        End If
        jl.AddRange({
            ColumnName.DbItemName.Jiku1,
            ColumnName.DbItemName.Jiku2,
            ColumnName.DbItemName.Jiku3,
            ColumnName.DbItemName.Jiku4,
            ColumnName.DbItemName.Jiku5,
            ColumnName.DbItemName.Jiku6,
            ColumnName.DbItemName.Jiku7,
            ColumnName.DbItemName.Jiku8,
            ColumnName.DbItemName.Jiku9,
            ColumnName.DbItemName.Jiku10,
            ColumnName.DbItemName.Jiku11,
            ColumnName.DbItemName.Jiku12
            })
        Return jl
    End Function

    ''' <summary>
    ''' オーナーフォーム
    ''' </summary>
    Public Shared Property MainOwnerForm As Form
        Get
            Return OwnerForm
        End Get
        Set(value As Form)
            OwnerForm = value
        End Set
    End Property

    Friend Shared Property JobName As String
        Get
            ' As with the other settings, the getter's value comes from a fresh read of the file
            ' rather than from the XmlInfo cache.
            PrepareXmlInfo()
            JobName = GetXmlInfo().JobName
        End Get
        Set(ByVal value As String)
            PrepareXmlInfo()
            XmlInfo.JobName = value
            SetXmlInfo(XmlInfo)
        End Set
    End Property
    Public Shared Property JobFile As String
        Get
            PrepareXmlInfo()
            JobFile = GetXmlInfo().JobFile
        End Get
        Set(ByVal value As String)
            PrepareXmlInfo()
            XmlInfo.JobFile = value
            SetXmlInfo(XmlInfo)
        End Set
    End Property
    Friend Shared Property TableFile As String
        Get
            PrepareXmlInfo()
            TableFile = GetXmlInfo().TableFile
            ' An empty stored path defaults to TableFileName in the user's Documents folder. The
            ' separator is added only when the folder path lacks one, and the default is not
            ' saved.
            If (TableFile = "") Then
                TableFile = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                If (Not TableFile.EndsWith("\")) Then
                    TableFile = TableFile & "\"
                End If
                TableFile = TableFile & TableFileName
            End If
        End Get
        Set(ByVal value As String)
            PrepareXmlInfo()
            XmlInfo.TableFile = value
            SetXmlInfo(XmlInfo)
        End Set
    End Property

    Public Shared ReadOnly Property SoftwareCenterFlag() As Boolean
        Get
            Dim rr As Boolean = False
            ' GetValue returns Nothing when the key or value is absent, which leaves the flag
            ' False. Otherwise CBool converts the stored value, so a numeric value of zero gives
            ' False and any nonzero number gives True.
            Dim r As Object = My.Computer.Registry.GetValue(SCKEY, LICENSE_SC, Nothing)
            If r IsNot Nothing Then
                rr = CBool(r)
            End If
            Return rr
        End Get
    End Property

    Public Shared ReadOnly Property SourceFlag() As Boolean
        Get
            ' This is True only while a debugger is attached at the moment of the call, so it can
            ' change during a run.
            If Debugger.IsAttached Then
                Return True
            End If
            Return False
        End Get
    End Property

#Region "XMLの設定処理"
    Private Shared Function InitializeXmlInfo() As DataInfo
        Dim i As New DataInfo
        With i
            .JobName = ""
            .JobFile = ""
            .TableFile = ""
            .EvvavoHaspUserName = ""
        End With
        ' Besides returning the defaults, this also replaces the shared cache so the setters can
        ' modify it afterward.
        XmlInfo = i
        Return i
    End Function
    Private Shared Function GetXmlInfo() As DataInfo
        Dim xmls As New XmlSerializer(GetType(DataInfo))
        ' FileMode.Open throws when the file is missing, which is why callers go through
        ' PrepareXmlInfo first.
        Using sr As New FileStream(XmlFilePath, FileMode.Open)
            Dim ret As DataInfo = CType(xmls.Deserialize(sr), DataInfo)
            XmlInfo = ret
            sr.Close()
            Return ret
        End Using
    End Function
    Private Shared Sub PrepareXmlInfo()
        ' The directory built from AppDataFolder is created before the defaults are written. The
        ' file itself is written to XmlFilePath.
        Dim dataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & AppDataFolder
        If (Not My.Computer.FileSystem.FileExists(XmlFilePath)) Then
            My.Computer.FileSystem.CreateDirectory(dataFolder)
            SetXmlInfo(InitializeXmlInfo())
        Else
            GetXmlInfo()
        End If
    End Sub
    Private Shared Sub SetXmlInfo(i As DataInfo)
        Dim xmls As New XmlSerializer(GetType(DataInfo))
        ' FileMode.Create truncates any existing file, so the whole DataInfo is written each time
        ' and no fields are merged.
        Using sw As New FileStream(XmlFilePath, FileMode.Create)
            xmls.Serialize(sw, i)
            sw.Close()
        End Using
    End Sub
#End Region
End Class
