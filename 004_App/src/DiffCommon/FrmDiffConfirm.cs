/*
 * A confirmation dialog that shows an existing model and its changed version side by side in two
 * picture boxes, lists sections and layout rows in two grids with a detail grid beside them, and
 * offers two trees: one to switch the drawn range and one to tick groups of members on or off.
 * Both previews draw from the shared ModelViewer.Context, so any zoom, pan or reset made in one
 * box must be followed by a refresh of the other to keep them matched. Load must finish its steps
 * in order: set up the sheets, create a new Context, set member states, fill the trees, reset the
 * view, and only then restore the saved window and splitter layout. OK commits the grid edits and
 * closes only if the duplicate check passes. Closing stores splitter positions and column widths
 * under the keys that Load reads back.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using App.Conversion;
using App.Project;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using DalraVik;

namespace DiffCommon
{
    /// <summary>
    /// Dialog form whose handlers mostly forward to LevelComparer and ModelViewer, passing this
    /// form, its sheets and its two picture boxes.
    /// </summary>
    public class FrmDiffConfirm : Form
    {
        /// <summary>
        /// Tree view that drops left-button double-clicks before the base control sees them. Single
        /// clicks and checkbox toggles still pass through unchanged. ConfirmTree is created with
        /// this type.
        /// </summary>
        internal class SuppressDoubleClickTreeView : TreeView
        {
            protected override void WndProc(ref Message m)
            {
                if (m.Msg == 0x203) //WM_LBUTTONDBLCLK
                {
                    m.Result = IntPtr.Zero; // メッセージを処理済みにする
                    return;                 // 本来の処理を実行しない
                }

                // Every other message goes to the normal TreeView handling.
                base.WndProc(ref m);
            }
        }

        /// <summary>
        /// Created in Load rather than in InitializeComponent, so they stay null until the form has
        /// loaded. Both route their clicks to ApplyMode.
        /// </summary>
        internal ToolStripControlHost ModeHostPrimary;
        internal ToolStripControlHost ModeHostSecondary;
        private IContainer components = null;
        private SplitContainer splitContainer1;
        private SplitContainer splitContainer_Top;
        private SplitContainer splitContainer2;
        internal FpSpread MiddleSpread;
        internal SheetView MiddleSheet;
        internal FpSpread TopSpread;
        internal SheetView TopSheet;
        internal FpSpread BottomSpread;
        internal SheetView BottomSheet;
        private SplitContainer splitContainer_Right;
        private SplitContainer splitContainer3;
        internal TreeView NodeTree;
        private ToolStrip toolStrip1;
        private MenuStrip menuStrip;
        private ToolStripMenuItem ToolStripMenuItem_Tool;
        private ToolStripMenuItem ToolStripMenuItem_Version;
        private Button Button_OK;
        private Button Button_Cancel;
        private ToolStripButton toolStripButton_Fit;
        private ToolStripButton toolStripButton_Reset;
        private Label label1;
        private Label label3;
        internal SuppressDoubleClickTreeView ConfirmTree;
        internal PictureBox LeftPreview;
        internal PictureBox RightPreview;
        private TextBox TextBox_debugSwiche;

        //画面復元定数
        const string PositionName = "SplitPosition";
        /// <summary>
        /// Keys in the saved form parameter list. The splitter key holds four integers, and the
        /// other three each hold one width per column of their sheet.
        /// </summary>
        const string SectionSpreadName = "SecSpreadClm";
        const string LayoutSpreadName = "LayoutSpreadClm";
        const string ParamSpreadName = "ParamSpreadClm";

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FrmDiffConfirm()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// フォームロード
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FrmDiffConfirm_Load(object sender, EventArgs e)
        {
            //メニューに切替ボタンを追加する
            ModeHostPrimary = LevelComparer.CreateModeHost(StringTable.ReadText13616Len8(), true, "");
            ModeHostSecondary = LevelComparer.CreateModeHost(StringTable.ReadText678Len8(), false, "");

            //イベント登録
            ModeHostPrimary.Click += ToolStripButton_Click;
            // One handler serves both mode buttons, because ApplyMode reads the mode from the form
            // itself rather than from the sender.
            ModeHostSecondary.Click += ToolStripButton_Click;

            menuStrip.Items.Add(ModeHostPrimary);
            menuStrip.Items.Add(ModeHostSecondary);

            // Each event gets a left or right handler, so the shared ModelViewer routines always
            // receive the box that raised the event.
            LeftPreview.MouseWheel += this.pictureBox_MouseWheel_Left;
            RightPreview.MouseWheel += this.pictureBox_MouseWheel_Right;
            LeftPreview.Click += pictureBox_Click;
            RightPreview.Click += pictureBox_Click;
            LeftPreview.MouseClick += pictureBox_MouseClick_Left;
            RightPreview.MouseClick += pictureBox_MouseClick_Right;
            LeftPreview.MouseDown += pictureBox_MouseDown_Left;
            RightPreview.MouseDown += pictureBox_MouseDown_Right;
            LeftPreview.MouseMove += pictureBox_MouseMove_Left;
            RightPreview.MouseMove += pictureBox_MouseMove_Right;
            LeftPreview.Paint += pictureBox_Paint_Left;
            RightPreview.Paint += pictureBox_Paint_Right;
            NodeTree.NodeMouseDoubleClick += NodeTree_NodeMouseDoubleClick;
            ConfirmTree.AfterCheck += ConfirmTree_AfterCheck;

            //シート設定
            LevelComparer.SetupSpread(TopSpread, true, true);
            LevelComparer.SetupSpread(BottomSpread, true, true);
            LevelComparer.SetupSpread(MiddleSpread, true, true);

            // Sheets are cleared and protected before data is loaded, so the Locked flag on each
            // cell decides what the user may edit.
            LevelComparer.ClearSheet(TopSheet);
            LevelComparer.ClearSheet(MiddleSheet);
            LevelComparer.ClearSheet(BottomSheet);
            TopSheet.Protect = true;
            MiddleSheet.Protect = true;
            BottomSheet.Protect = true;

            TopSpread.Dock = DockStyle.Fill;
            BottomSpread.Dock = DockStyle.Fill;
            MiddleSpread.Dock = DockStyle.Fill;

            // Top and middle sheets are filled before ApplyMode and before a middle row is
            // selected further down.
            LevelComparer.LoadTopSheet(TopSheet);
            LevelComparer.LoadMiddleSheet(MiddleSheet);
            LevelComparer.ApplyMode(this);

            //描画状態を初期化する
            ModelViewer.Context = new ModelViewer.ViewContext();

            //部材の状態を設定
            foreach (var diff in ModelViewer.Members)
            {
                // A member is matched to a registry record by Name22 against CodeSuffix and
                // FloorName2 against CodePrefix. A member with no match is marked 追加, and a
                // matched one takes the record's State.
                var record = MemberRegistry.Records.Find(rec => rec.CodeSuffix == diff.Name22 && rec.CodePrefix == diff.FloorName2);
                if (record == null)
                {
                    diff.State = EnumState.追加;
                }
                else
                {
                    diff.State = record.State;
                }
            }

            //差異のある行を選択
            int row = MemberRegistry.Changes.FindIndex(s => !s.AllParamsEqual());

            // FindIndex returns -1 when every change has equal parameters or the list is empty,
            // and the active row then stays where it was. If Changes[0] is equal and Changes[1]
            // differs, row 1 becomes active. The list index is used directly as the MiddleSheet
            // row.
            if (row != -1)
            {
                MiddleSheet.ActiveRowIndex = row;
            }

            TopSheet.OperationMode = OperationMode.RowMode;
            MiddleSheet.OperationMode = OperationMode.RowMode;

            ModelViewer.PopulateTree(NodeTree, ModelViewer.FloorNames, ModelViewer.FrameXNames, ModelViewer.FrameYNames);
            // ConfirmTree gets Members and DiffMembers joined into one list, so ticking a group
            // can affect both sides.
            ModelViewer.PopulateMemberTree(ConfirmTree, ModelViewer.Members.Concat(ModelViewer.DiffMembers).ToList(), ModelViewer.FrameYNames);
            // Both calls write into the same ref and out fields of the shared view, so the values
            // produced for RightPreview replace those produced for LeftPreview.
            ModelViewer.ResetViewState(ModelViewer.DrawEnum.全体, ref ModelViewer.Context.View.Angle, out ModelViewer.Context.View.Elevation, out ModelViewer.Context.View.NeedsRedraw, out ModelViewer.Context.View.CenterX, out ModelViewer.Context.View.CenterY, LeftPreview);
            ModelViewer.ResetViewState(ModelViewer.DrawEnum.全体, ref ModelViewer.Context.View.Angle, out ModelViewer.Context.View.Elevation, out ModelViewer.Context.View.NeedsRedraw, out ModelViewer.Context.View.CenterX, out ModelViewer.Context.View.CenterY, RightPreview);

            //ズーム率の補正
            ModelViewer.Context.Bounds.Scale = ModelViewer.Context.Bounds.Scale + ModelViewer.Context.Bounds.Scale / 100d;

            //これ呼ばないと 右と左の表示が一致しない
            LeftPreview.Refresh();
            // Both boxes are repainted after the shared Bounds has been scaled, so they draw with
            // the same zoom.
            RightPreview.Refresh();

            //アイコン
            Icon = ModelViewer.PrgIcon;

            // The middle headers get the plan and report labels with an added suffix text, while
            // the bottom headers get the bare labels. Column 1 is set through Value and column 2
            // through Text.
            MiddleSheet.ColumnHeader.Cells[0, 1].Value = ModelViewer.PlanLabel + StringTable.ReadText9128Len6();
            MiddleSheet.ColumnHeader.Cells[0, 2].Text = ModelViewer.ReportTitle + StringTable.ReadText9128Len6();
            BottomSheet.ColumnHeader.Cells[0, 1].Value = ModelViewer.PlanLabel;
            BottomSheet.ColumnHeader.Cells[0, 2].Text = ModelViewer.ReportTitle;

            //title
            Text = ModelViewer.ElevationLabel + StringTable.ReadText2764Len14();

            Text += ConfigFormHandler.BuildVersionText();

            //画面サイズ前回値復元
            var f = ClsMain.Conf.Current.GetFormStyle(this);

            // A saved style is applied only when it exists and CheckPositionDesktopArea returns
            // true. Otherwise the form opens maximized with the designer splitter positions and
            // column widths.
            if (f != null && f.CheckPositionDesktopArea() is true)
            {
                //画面サイズ適用後にスプリッタ適用
                this.Left = f.Left;
                // Form size is set before any SplitterDistance, because a splitter distance must
                // fit within its container's current size, and SplitContainer throws when it does
                // not.
                this.Top = f.Top;
                this.Width = f.Width;
                this.Height = f.Height;
                this.WindowState = f.State;

                // leftmostX is the smallest X among all screens. If the form's right edge is at or
                // left of it, the whole window is off every screen and is moved to 0,0. With
                // screens at X=0 and X=1920, Left=-1700 and Width=1600 give a right edge of -100,
                // which is at most 0, so the window is reset.
                var leftmostX = Screen.AllScreens.Min(s => s.Bounds.X);
                if (this.Left + this.Width <= leftmostX)
                {
                    this.Left = 0;
                    this.Top = 0;
                }

                // A missing entry becomes an empty string, and Split then yields one element, so
                // the length check below rejects it.
                var setting = f.FormParamList.Find(s => s.Name == PositionName)?.Value ?? "";

                var ls = setting.Split(',');

                // The string is saved as splitContainer1, splitContainer2, splitContainer_Right,
                // splitContainer3. Index 2, the outer container, is applied first because its
                // panels hold splitContainer1 and splitContainer3.
                if (ls.Length == 4)
                {
                    // If any of the four parts is not an integer, none of them is applied.
                    if ((from s in ls where !int.TryParse(s, out _) select s).Count() == 0)
                    {
                        splitContainer_Right.SplitterDistance = int.Parse(ls[2]);
                        splitContainer1.SplitterDistance = int.Parse(ls[0]);
                        splitContainer2.SplitterDistance = int.Parse(ls[1]);
                        splitContainer3.SplitterDistance = int.Parse(ls[3]);
                    }
                }

                RestoreColumnWidths(TopSheet, SectionSpreadName, ref f);
                RestoreColumnWidths(MiddleSheet, LayoutSpreadName, ref f);
                RestoreColumnWidths(BottomSheet, ParamSpreadName, ref f);
            }
            else //std
            {
                this.WindowState = FormWindowState.Maximized;
            }
        }

        /// <summary>
        /// Restores all column widths or none. The saved list must have exactly ColumnCount entries
        /// and every entry must parse as an int. A missing, short or malformed entry leaves the
        /// current widths in place.
        /// </summary>
        static void RestoreColumnWidths(SheetView sheet, string name, ref ClsMain.ClsDataConf.ClsFormStyle f)
        {
            var setting = f.FormParamList.Find(s => s.Name == name)?.Value ?? "";

            var ls = setting.Split(',');

            if (ls.Length == sheet.ColumnCount)
            {
                if ((from s in ls where !int.TryParse(s, out _) select s).Count() == 0)
                {
                    for (int i = 0; i < sheet.ColumnCount; i++)
                    {
                        sheet.Columns[i].Width = int.Parse(ls[i]);
                    }
                }
            }
        }

        /// <summary>
        /// The left box draws Members with a fixed draw type. The right box draws DiffMembers with
        /// DefaultDrawType. Both share Context.View and Context.Bounds.
        /// </summary>
        private void pictureBox_Paint_Left(object sender, PaintEventArgs e)
        {
            ModelViewer.RenderModel(e.Graphics, ModelViewer.Context.View, ModelViewer.Members, LeftPreview, ref ModelViewer.Context.Bounds, EnumDrawType.VALDANIA);
        }

        private void pictureBox_Paint_Right(object sender, PaintEventArgs e)
        {
            ModelViewer.RenderModel(e.Graphics, ModelViewer.Context.View, ModelViewer.DiffMembers, RightPreview, ref ModelViewer.Context.Bounds, ModelViewer.DefaultDrawType);
        }

        private void pictureBox_Click(object sender, EventArgs e)
        {
            LeftPreview.Focus();
            RightPreview.Focus();
        }

        private void pictureBox_MouseClick_Left(object sender, MouseEventArgs e)
        {
            var recordsMode = LevelComparer.IsRecordsMode(this);
            // The true flag marks the left box as the clicked side. Both boxes and both member
            // lists are passed, so a selection can be shown on both sides.
            ModelViewer.OnMouseDownSelect(sender, e, LeftPreview, RightPreview, ModelViewer.Context.View, ModelViewer.Context.Bounds, ModelViewer.Members, ModelViewer.DiffMembers, true, recordsMode, this);
        }

        private void pictureBox_MouseClick_Right(object sender, MouseEventArgs e)
        {
            var recordsMode = LevelComparer.IsRecordsMode(this);
            ModelViewer.OnMouseDownSelect(sender, e, LeftPreview, RightPreview, ModelViewer.Context.View, ModelViewer.Context.Bounds, ModelViewer.Members, ModelViewer.DiffMembers, false, recordsMode, this);
        }

        private void pictureBox_MouseWheel_Left(object sender, MouseEventArgs e)
        {
            // Zoom changes the shared Bounds, and the other box is refreshed here so it matches
            // the box under the wheel.
            ModelViewer.OnMouseWheelZoom(sender, e, ModelViewer.Context.View, ModelViewer.Context.Mouse, LeftPreview, ref ModelViewer.Context.Bounds);
            RightPreview.Refresh();
        }

        private void pictureBox_MouseWheel_Right(object sender, MouseEventArgs e)
        {
            ModelViewer.OnMouseWheelZoom(sender, e, ModelViewer.Context.View, ModelViewer.Context.Mouse, RightPreview, ref ModelViewer.Context.Bounds);
            LeftPreview.Refresh();
        }

        private void pictureBox_MouseDown_Left(object sender, MouseEventArgs e)
        {
            // Records the drag start in the shared Context.Mouse, which the matching MouseMove
            // handler then uses to pan.
            ModelViewer.OnMouseDownStart(sender, e, ModelViewer.Context.View, ModelViewer.Context.Mouse, LeftPreview);
        }

        private void pictureBox_MouseDown_Right(object sender, MouseEventArgs e)
        {
            ModelViewer.OnMouseDownStart(sender, e, ModelViewer.Context.View, ModelViewer.Context.Mouse, RightPreview);
        }

        private void pictureBox_MouseMove_Left(object sender, MouseEventArgs e)
        {
            ModelViewer.OnMouseMovePan(sender, e, ModelViewer.Context.View, ModelViewer.Context.Mouse, LeftPreview, ref ModelViewer.Context.Bounds);
            // Panning moves the shared Bounds, so the opposite preview is repainted to follow.
            RightPreview.Refresh();
        }

        private void pictureBox_MouseMove_Right(object sender, MouseEventArgs e)
        {
            ModelViewer.OnMouseMovePan(sender, e, ModelViewer.Context.View, ModelViewer.Context.Mouse, RightPreview, ref ModelViewer.Context.Bounds);
            LeftPreview.Refresh();
        }

        private void ToolStripButton_Click(object sender, EventArgs e)
        {
            LevelComparer.ApplyMode(this);
        }

        /// <summary>
        /// Fit and Reset run once for each box against the same shared view state.
        /// </summary>
        private void toolStripButton_Fit_Click(object sender, EventArgs e)
        {
            ModelViewer.OnPictureResize(sender, e, LeftPreview, ModelViewer.Context.View);
            ModelViewer.OnPictureResize(sender, e, RightPreview, ModelViewer.Context.View);
        }

        private void toolStripButton_Reset_Click(object sender, EventArgs e)
        {
            ModelViewer.OnResetView(sender, e, LeftPreview, ModelViewer.Context.View, ref ModelViewer.Context.Bounds);
            ModelViewer.OnResetView(sender, e, RightPreview, ModelViewer.Context.View, ref ModelViewer.Context.Bounds);
        }

        private void NodeTree_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            //表示範囲の切替
            ModelViewer.OnTreeNodeClick(e, ref ModelViewer.Context.View, NodeTree, LeftPreview, RightPreview);
        }

        //チェックボックスチェック処理
        private void ConfirmTree_AfterCheck(object sender, TreeViewEventArgs e)
        {
            //コードからの変更は無視
            if (e.Action == TreeViewAction.Unknown)
            {
                // Programmatic changes are skipped here. This handler sets Checked on other nodes
                // itself, and without this return each of those changes would re-enter it.
                return;
            }

            var currentTree = this.ConfirmTree;
            // Selects the ticked node before CheckChildren and UpdateParentCheck adjust its
            // children and its parent.
            currentTree.SelectedNode = e.Node;

            ModelViewer.CheckChildren(e.Node);

            //子の変更に合わせて親を更新
            ModelViewer.UpdateParentCheck(e.Node);

            // The root whose text matches the designer's first ConfirmTree node acts as a master
            // node. Every loop below starts at index 1 so it skips root 0.
            if (ModelViewer.GetRootText(e.Node) == StringTable.ReadText18088Len8())
            {
                switch (e.Node.Level)
                {
                    // When the master root itself is ticked, every other root and its children
                    // take its state, and every member on both sides takes that state as
                    // IsVisible.
                    case 0:
                        for (int i = 1; i < currentTree.Nodes.Count; i++)
                        {
                            currentTree.Nodes[i].Checked = e.Node.Checked;
                            ModelViewer.CheckChildren(currentTree.Nodes[i]);
                        }

                        ModelViewer.Members.Concat(ModelViewer.DiffMembers).ToList().ForEach(c => c.IsVisible = e.Node.Checked);

                        break;

                    // A child of the master root is mirrored onto every same-text child under each
                    // other root, which updates that root's check and applies the state to the
                    // members. For example, ticking a child under root 0 ticks a child with the
                    // same text under roots 1 and 2.
                    case 1:
                        for (int i = 1; i < currentTree.Nodes.Count; i++)
                        {
                            for (int j = 0; j < currentTree.Nodes[i].Nodes.Count; j++)
                            {
                                if (currentTree.Nodes[i].Nodes[j].Text == e.Node.Text)
                                {
                                    currentTree.Nodes[i].Nodes[j].Checked = e.Node.Checked;
                                    ModelViewer.CheckChildren(currentTree.Nodes[i].Nodes[j]);
                                    ModelViewer.UpdateParentCheck(currentTree.Nodes[i].Nodes[j]);
                                    ModelViewer.ApplyCheckStateTrimmed(currentTree.Nodes[i].Text, currentTree.Nodes[i].Nodes[j].Text, e.Node.Checked, ModelViewer.Members, ModelViewer.DiffMembers);
                                }
                            }
                        }

                        break;
                }
            }
            else
            {
                switch (e.Node.Level)
                {
                    // Ticking any other root applies its state to the members of each of its
                    // children, keyed by the root text and the child text.
                    case 0:
                        {
                            for (int i = 1; i < currentTree.Nodes.Count; i++)
                            {
                                if (currentTree.Nodes[i].Text == e.Node.Text)
                                {
                                    for (int j = 0; j < currentTree.Nodes[i].Nodes.Count; j++)
                                        ModelViewer.ApplyCheckStateTrimmed(currentTree.Nodes[i].Text, currentTree.Nodes[i].Nodes[j].Text, e.Node.Checked, ModelViewer.Members, ModelViewer.DiffMembers);
                                }
                            }

                            break;
                        }

                    // A single child applies only its own parent text and child pair. Nodes deeper
                    // than level 1 change only their tree checks and no member state.
                    case 1:
                        {
                            ModelViewer.ApplyCheckStateTrimmed(e.Node.Parent.Text, e.Node.Text, e.Node.Checked, ModelViewer.Members, ModelViewer.DiffMembers);
                            break;
                        }
                }
            }

            // Visibility changes take effect only after both boxes repaint.
            LeftPreview.Refresh();
            RightPreview.Refresh();
        }

        private void TopSpread_LeaveCell(object sender, LeaveCellEventArgs e)
        {
            // e.NewRow is the row being entered, and its details are shown in BottomSheet before
            // both previews repaint.
            LevelComparer.ShowTopRow(e.NewRow, BottomSheet, TopSheet);
            RightPreview.Refresh();
            LeftPreview.Refresh();
        }

        private void MiddleSpread_LeaveCell(object sender, LeaveCellEventArgs e)
        {
            LevelComparer.ShowMiddleRow(e.NewRow, BottomSheet, MiddleSheet);
            RightPreview.Refresh();
            LeftPreview.Refresh();
        }

        /// <summary>
        /// 確定
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Button_OK_Click(object sender, EventArgs e)
        {
            // Edits are committed first. If ValidateNoDuplicates returns false, the method returns
            // with DialogResult unchanged, so the dialog stays open.
            LevelComparer.CommitEdits(this);

            if (ModelSync.ValidateNoDuplicates() is false)
            {
                return;
            }

            DialogResult = DialogResult.OK;
        }

        private void Button_Cancel_Click(object sender, EventArgs e)
        {
            // Closing a modal dialog this way gives the caller DialogResult.Cancel.
            Close();
        }

        private void MiddleSpread_ButtonClicked(object sender, EditorNotifyEventArgs e)
        {
            int column = MiddleSheet.ActiveColumnIndex;

            // Only columns 4 to 12, the nine checkbox columns set up in the designer, react to
            // clicks. Locked cells are ignored.
            if (4 <= column && column <= 12)
            {
                //ボタンロック確認
                if (MiddleSheet.ActiveCell.Locked is false)
                {
                    LevelComparer.MiddleButtonClicked(BottomSheet, MiddleSheet, MiddleSheet.ActiveRowIndex);
                }
            }
        }

        private void TopSpread_ButtonClicked(object sender, EditorNotifyEventArgs e)
        {
            int column = TopSheet.ActiveColumnIndex;

            // TopSheet buttons respond only in columns 4 to 6, and only when the active cell is
            // not locked.
            if (4 <= column && column <= 6)
            {
                //ボタンロック確認
                if (TopSheet.ActiveCell.Locked is false)
                {
                    LevelComparer.TopButtonClicked(BottomSheet, TopSheet, TopSheet.ActiveRowIndex);
                }
            }
        }

        private void TopSpread_CellClick(object sender, CellClickEventArgs e)
        {
            LevelComparer.TopCellClicked(TopSheet, BottomSheet, e);
        }

        private void MiddleSpread_CellClick(object sender, CellClickEventArgs e)
        {
            LevelComparer.MiddleCellClicked(MiddleSheet, BottomSheet, e);
        }

        private void FrmDiffConfirm_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Nothing is saved while minimized, so a later Load never restores minimized bounds.
            if (WindowState != FormWindowState.Minimized)
            {
                //Form状態処理
                var fs = new ClsMain.ClsDataConf.ClsFormStyle(this);

                // This order must match the indexes Load reads: 0 is splitContainer1, 1 is
                // splitContainer2, 2 is splitContainer_Right and 3 is splitContainer3.
                fs.SetFormParamList(PositionName, $"{splitContainer1.SplitterDistance},{splitContainer2.SplitterDistance},{splitContainer_Right.SplitterDistance},{splitContainer3.SplitterDistance}");

                fs.SetFormParamList(SectionSpreadName, JoinColumnWidths(TopSheet));
                fs.SetFormParamList(LayoutSpreadName, JoinColumnWidths(MiddleSheet));
                fs.SetFormParamList(ParamSpreadName, JoinColumnWidths(BottomSheet));

                //SaveSetting
                ClsMain.Conf.Current.SetFormStyle(fs);
            }
        }

        /// <summary>
        /// 使用中のリソースを破棄
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the string that RestoreColumnWidths reads back: one entry per column in sheet
        /// order. Each float width is truncated to an int, so widths 190.0, 150.0 and 89.6 become
        /// 190, 150 and 89.
        /// </summary>
        internal static string JoinColumnWidths(SheetView sheet)
        {
            var widths = new List<int>();

            foreach (Column c in sheet.Columns)
            {
                widths.Add((int)c.Width);
            }

            return widths.ConcatWith(StringTable.Fragment3892Len2());
        }

        /// <summary>
        /// Builds the layout. splitContainer_Right holds both trees on its left and splitContainer1
        /// on its right. splitContainer1 holds splitContainer2 beside BottomSpread, and
        /// splitContainer2 stacks the toolbar and the two previews above TopSpread and
        /// MiddleSpread. Sheet sizes are set to 7 columns for TopSheet, 13 for MiddleSheet, and 3
        /// columns by 40 rows for BottomSheet, both trees get starting nodes, and the Load and
        /// FormClosed handlers are attached.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(FrmDiffConfirm));
            var defaultFocusIndicatorRenderer1 = new DefaultFocusIndicatorRenderer();
            var defaultScrollBarRenderer1 = new DefaultScrollBarRenderer();
            var textCellType1 = new TextCellType();
            var defaultScrollBarRenderer2 = new DefaultScrollBarRenderer();
            var cultureInfo = new System.Globalization.CultureInfo(StringTable.ReadText16712Len10(), false);
            var textCellType2 = new TextCellType();
            var textCellType3 = new TextCellType();
            var checkBoxCellType1 = new CheckBoxCellType();
            var checkBoxCellType2 = new CheckBoxCellType();
            var checkBoxCellType3 = new CheckBoxCellType();
            var checkBoxCellType4 = new CheckBoxCellType();
            var checkBoxCellType5 = new CheckBoxCellType();
            var checkBoxCellType6 = new CheckBoxCellType();
            var checkBoxCellType7 = new CheckBoxCellType();
            var checkBoxCellType8 = new CheckBoxCellType();
            var checkBoxCellType9 = new CheckBoxCellType();
            var defaultScrollBarRenderer3 = new DefaultScrollBarRenderer();
            var textCellType4 = new TextCellType();
            var textCellType5 = new TextCellType();
            var textCellType6 = new TextCellType();
            var textCellType7 = new TextCellType();
            var textCellType8 = new TextCellType();
            var textCellType9 = new TextCellType();
            var textCellType10 = new TextCellType();
            var textCellType11 = new TextCellType();
            var textCellType12 = new TextCellType();
            var textCellType13 = new TextCellType();
            var textCellType14 = new TextCellType();
            var textCellType15 = new TextCellType();
            var textCellType16 = new TextCellType();
            var treeNode1 = new TreeNode(StringTable.ReadText17490Len10());
            var treeNode2 = new TreeNode(StringTable.ReadText10834Len4());
            var treeNode3 = new TreeNode(StringTable.ReadText10498Len4());
            var treeNode4 = new TreeNode(StringTable.ReadTextAt932Length2(), new TreeNode[] { treeNode2, treeNode3 });
            var treeNode5 = new TreeNode(StringTable.ReadText7476Len4());
            var treeNode6 = new TreeNode(StringTable.ReadText7202Len4());
            var treeNode7 = new TreeNode(StringTable.ReadText12770Len4());
            var treeNode8 = new TreeNode(StringTable.ReadText6834Len4());
            var treeNode9 = new TreeNode(StringTable.ReadText4968Len4());
            var treeNode10 = new TreeNode(StringTable.ReadText1136Len8(), new TreeNode[] { treeNode5, treeNode6, treeNode7, treeNode8, treeNode9 });
            var treeNode11 = new TreeNode(StringTable.ReadText18088Len8());
            var treeNode12 = new TreeNode(StringTable.Fragment290Len2());
            var treeNode13 = new TreeNode(StringTable.Fragment1782Len2());
            var treeNode14 = new TreeNode(StringTable.LookupText088(), new TreeNode[] { treeNode12, treeNode13 });
            var treeNode15 = new TreeNode(StringTable.Fragment290Len2());
            var treeNode16 = new TreeNode(StringTable.Fragment1782Len2());
            var treeNode17 = new TreeNode(StringTable.Fragment6244Len8());
            var treeNode18 = new TreeNode(StringTable.LookupText089(), new TreeNode[] { treeNode15, treeNode16, treeNode17 });
            this.splitContainer1 = new SplitContainer();
            this.splitContainer2 = new SplitContainer();
            this.toolStrip1 = new ToolStrip();
            this.toolStripButton_Fit = new ToolStripButton();
            this.toolStripButton_Reset = new ToolStripButton();
            this.splitContainer_Top = new SplitContainer();
            this.LeftPreview = new PictureBox();
            this.RightPreview = new PictureBox();
            this.TopSpread = new FpSpread();
            this.TopSheet = new SheetView();
            this.MiddleSpread = new FpSpread();
            this.MiddleSheet = new SheetView();
            this.BottomSpread = new FpSpread();
            this.BottomSheet = new SheetView();
            this.splitContainer_Right = new SplitContainer();
            this.splitContainer3 = new SplitContainer();
            this.label1 = new Label();
            this.NodeTree = new TreeView();
            this.label3 = new Label();
            this.ConfirmTree = new SuppressDoubleClickTreeView();
            this.menuStrip = new MenuStrip();
            this.ToolStripMenuItem_Tool = new ToolStripMenuItem();
            this.ToolStripMenuItem_Version = new ToolStripMenuItem();
            this.Button_OK = new Button();
            this.Button_Cancel = new Button();
            this.TextBox_debugSwiche = new TextBox();
            ((ISupportInitialize)this.splitContainer1).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((ISupportInitialize)this.splitContainer2).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            ((ISupportInitialize)this.splitContainer_Top).BeginInit();
            this.splitContainer_Top.Panel1.SuspendLayout();
            this.splitContainer_Top.Panel2.SuspendLayout();
            this.splitContainer_Top.SuspendLayout();
            ((ISupportInitialize)this.LeftPreview).BeginInit();
            ((ISupportInitialize)this.RightPreview).BeginInit();
            ((ISupportInitialize)this.TopSpread).BeginInit();
            ((ISupportInitialize)this.TopSheet).BeginInit();
            ((ISupportInitialize)this.MiddleSpread).BeginInit();
            ((ISupportInitialize)this.MiddleSheet).BeginInit();
            ((ISupportInitialize)this.BottomSpread).BeginInit();
            ((ISupportInitialize)this.BottomSheet).BeginInit();
            ((ISupportInitialize)this.splitContainer_Right).BeginInit();
            this.splitContainer_Right.Panel1.SuspendLayout();
            this.splitContainer_Right.Panel2.SuspendLayout();
            this.splitContainer_Right.SuspendLayout();
            ((ISupportInitialize)this.splitContainer3).BeginInit();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            this.menuStrip.SuspendLayout();
            this.SuspendLayout();
            //
            // splitContainer1
            //
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer1.Dock = DockStyle.Fill;
            this.splitContainer1.Location = new Point(0, 0);
            this.splitContainer1.Name = StringTable.ReadText19650Len30();
            this.splitContainer1.Panel1.Controls.Add(this.splitContainer2);
            this.splitContainer1.Panel2.Controls.Add(this.BottomSpread);
            this.splitContainer1.Size = new Size(1621, 485);
            this.splitContainer1.SplitterDistance = 1076;
            this.splitContainer1.TabIndex = 2;
            //
            // splitContainer2
            //
            this.splitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer2.Dock = DockStyle.Fill;
            this.splitContainer2.Location = new Point(0, 0);
            this.splitContainer2.Name = StringTable.ReadText12428Len30();
            this.splitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer2.Panel1.Controls.Add(this.toolStrip1);
            this.splitContainer2.Panel1.Controls.Add(this.splitContainer_Top);
            this.splitContainer2.Panel1.RightToLeft = RightToLeft.No;
            this.splitContainer2.Panel2.Controls.Add(this.TopSpread);
            this.splitContainer2.Panel2.Controls.Add(this.MiddleSpread);
            this.splitContainer2.Panel2.RightToLeft = RightToLeft.No;
            this.splitContainer2.RightToLeft = RightToLeft.No;
            this.splitContainer2.Size = new Size(1076, 485);
            this.splitContainer2.SplitterDistance = 268;
            this.splitContainer2.TabIndex = 2;
            //
            // toolStrip1
            //
            this.toolStrip1.Items.AddRange(new ToolStripItem[] { this.toolStripButton_Fit, this.toolStripButton_Reset });
            this.toolStrip1.Location = new Point(0, 0);
            this.toolStrip1.Name = StringTable.ReadText12234Len20();
            this.toolStrip1.Size = new Size(1074, 25);
            this.toolStrip1.TabIndex = 1;
            this.toolStrip1.Text = StringTable.ReadText12234Len20();
            //
            // toolStripButton_Fit
            //
            this.toolStripButton_Fit.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButton_Fit.Image = (Image)resources.GetObject(StringTable.ReadText12084Len24());
            this.toolStripButton_Fit.ImageTransparentColor = Color.Magenta;
            this.toolStripButton_Fit.Name = StringTable.ReadText12006Len12();
            this.toolStripButton_Fit.Size = new Size(23, 22);
            this.toolStripButton_Fit.Text = StringTable.ReadText11892Len8();
            this.toolStripButton_Fit.Click += new EventHandler(this.toolStripButton_Fit_Click);
            //
            // toolStripButton_Reset
            //
            this.toolStripButton_Reset.DisplayStyle = ToolStripItemDisplayStyle.Image;
            this.toolStripButton_Reset.Image = (Image)resources.GetObject(StringTable.ReadText8774Len26());
            this.toolStripButton_Reset.ImageTransparentColor = Color.Magenta;
            this.toolStripButton_Reset.Name = StringTable.ReadText8774Len14();
            this.toolStripButton_Reset.Size = new Size(23, 22);
            this.toolStripButton_Reset.Text = StringTable.ReadText11604Len10();
            this.toolStripButton_Reset.Click += new EventHandler(this.toolStripButton_Reset_Click);
            //
            // splitContainer_Top
            //
            this.splitContainer_Top.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.splitContainer_Top.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer_Top.IsSplitterFixed = true;
            this.splitContainer_Top.Location = new Point(0, 28);
            this.splitContainer_Top.Name = StringTable.ReadText11528Len30();
            this.splitContainer_Top.Panel1.Controls.Add(this.LeftPreview);
            this.splitContainer_Top.Panel2.Controls.Add(this.RightPreview);
            this.splitContainer_Top.Size = new Size(1072, 235);
            this.splitContainer_Top.SplitterDistance = 536;
            this.splitContainer_Top.TabIndex = 0;
            //
            // LeftPreview
            //
            this.LeftPreview.BackColor = Color.White;
            this.LeftPreview.Dock = DockStyle.Fill;
            this.LeftPreview.Location = new Point(0, 0);
            this.LeftPreview.Name = StringTable.ReadText5134Len12();
            this.LeftPreview.Size = new Size(534, 233);
            this.LeftPreview.TabIndex = 7;
            this.LeftPreview.TabStop = false;
            //
            // RightPreview
            //
            this.RightPreview.BackColor = Color.White;
            this.RightPreview.Dock = DockStyle.Fill;
            this.RightPreview.Location = new Point(0, 0);
            this.RightPreview.Name = StringTable.ReadText11274Len12();
            this.RightPreview.Size = new Size(530, 233);
            this.RightPreview.TabIndex = 7;
            this.RightPreview.TabStop = false;
            //
            // TopSpread
            //
            this.TopSpread.AccessibleDescription = StringTable.ReadText11076Len88();
            this.TopSpread.FocusRenderer = defaultFocusIndicatorRenderer1;
            this.TopSpread.HorizontalScrollBar.Buttons = new FpScrollBarButtonCollection(StringTable.ReadText16156Len94());
            this.TopSpread.HorizontalScrollBar.Name = "";
            this.TopSpread.HorizontalScrollBar.Renderer = defaultScrollBarRenderer1;
            this.TopSpread.Location = new Point(3, 75);
            this.TopSpread.MessageBoxCaption = StringTable.ReadText15706Len20();
            this.TopSpread.Name = StringTable.ReadText10438Len32();
            this.TopSpread.Sheets.AddRange(new SheetView[] { this.TopSheet });
            this.TopSpread.Size = new Size(601, 66);
            this.TopSpread.Skin = DefaultSpreadSkins.Classic;
            this.TopSpread.TabIndex = 5;
            this.TopSpread.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.TopSpread.LeaveCell += new LeaveCellEventHandler(this.TopSpread_LeaveCell);
            this.TopSpread.CellClick += new CellClickEventHandler(this.TopSpread_CellClick);
            this.TopSpread.ButtonClicked += new EditorNotifyEventHandler(this.TopSpread_ButtonClicked);
            //
            // TopSheet
            //
            this.TopSheet.Reset();
            this.TopSheet.ReferenceStyle = ReferenceStyle.R1C1;
            this.TopSheet.ColumnCount = 7;
            this.TopSheet.ColumnHeaderRowCount = 2;
            this.TopSheet.RowCount = 3;
            this.TopSheet.SheetName = StringTable.ReadText10070Len12();
            this.TopSheet.ActiveSkin = DefaultSkins.Default;
            this.TopSheet.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ColumnFooter.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.ColumnFooter.DefaultStyle.Locked = false;
            this.TopSheet.ColumnFooter.DefaultStyle.Parent = StringTable.ReadText14958Len26();
            this.TopSheet.ColumnFooter.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ColumnFooterSheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.ColumnFooterSheetCornerStyle.Locked = false;
            this.TopSheet.ColumnFooterSheetCornerStyle.Parent = StringTable.ReadText14952Len32();
            this.TopSheet.ColumnFooterSheetCornerStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 0).RowSpan = 2;
            this.TopSheet.ColumnHeader.Cells.Get(0, 0).Value = StringTable.ReadText576Len4();
            this.TopSheet.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 1).RowSpan = 2;
            this.TopSheet.ColumnHeader.Cells.Get(0, 1).Value = StringTable.Fragment10280Len2();
            this.TopSheet.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 2).RowSpan = 2;
            this.TopSheet.ColumnHeader.Cells.Get(0, 2).Value = StringTable.ReadTextColumn2Header();
            this.TopSheet.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 4;
            this.TopSheet.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(0, 3).Value = StringTable.ReadText10242Len12();
            this.TopSheet.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 3).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 3).Value = StringTable.ReadText10214Len4();
            this.TopSheet.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 4).Value = StringTable.ReadText19506Len8();
            this.TopSheet.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = CellVerticalAlignment.Bottom;
            this.TopSheet.ColumnHeader.Cells.Get(1, 5).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 5).Value = StringTable.ReadText19450Len8();
            this.TopSheet.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 6).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.ColumnHeader.Cells.Get(1, 6).Value = StringTable.ReadText19424Len8();
            this.TopSheet.ColumnHeader.Cells.Get(1, 6).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.ColumnHeader.DefaultStyle.Locked = false;
            this.TopSheet.ColumnHeader.DefaultStyle.Parent = StringTable.ReadText14958Len26();
            this.TopSheet.ColumnHeader.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.Columns.Get(0).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(0).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(1).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(2).CellType = textCellType1;
            this.TopSheet.Columns.Get(2).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(2).Locked = false;
            this.TopSheet.Columns.Get(2).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(3).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(3).Label = StringTable.ReadText10214Len4();
            this.TopSheet.Columns.Get(3).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(3).Width = 75F;
            this.TopSheet.Columns.Get(4).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(4).Label = StringTable.ReadText19506Len8();
            this.TopSheet.Columns.Get(4).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(4).Width = 89F;
            this.TopSheet.Columns.Get(5).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(5).Label = StringTable.ReadText19450Len8();
            this.TopSheet.Columns.Get(5).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(5).Width = 89F;
            this.TopSheet.Columns.Get(6).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.TopSheet.Columns.Get(6).Label = StringTable.ReadText19424Len8();
            this.TopSheet.Columns.Get(6).VerticalAlignment = CellVerticalAlignment.Center;
            this.TopSheet.Columns.Get(6).Width = 89F;
            this.TopSheet.DefaultStyle.Locked = false;
            this.TopSheet.FilterBar.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.FilterBar.DefaultStyle.Locked = false;
            this.TopSheet.FilterBar.DefaultStyle.Parent = StringTable.ReadText14578Len32();
            this.TopSheet.FilterBar.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.FilterBarHeaderStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.FilterBarHeaderStyle.Locked = false;
            this.TopSheet.FilterBarHeaderStyle.Parent = StringTable.ReadText14952Len32();
            this.TopSheet.FilterBarHeaderStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.RowHeader.Columns.Default.Resizable = false;
            this.TopSheet.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.RowHeader.DefaultStyle.Locked = false;
            this.TopSheet.RowHeader.DefaultStyle.Parent = StringTable.ReadText14952Len32();
            this.TopSheet.RowHeader.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.TopSheet.SheetCornerStyle.Locked = false;
            this.TopSheet.SheetCornerStyle.Parent = StringTable.ReadText14952Len32();
            this.TopSheet.SheetCornerStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.TopSheet.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.TopSheet.ReferenceStyle = ReferenceStyle.A1;
            //
            // MiddleSpread
            //
            this.MiddleSpread.AccessibleDescription = StringTable.ReadText10026Len94();
            this.MiddleSpread.FocusRenderer = defaultFocusIndicatorRenderer1;
            this.MiddleSpread.HorizontalScrollBar.Buttons = new FpScrollBarButtonCollection(StringTable.ReadText16156Len94());
            this.MiddleSpread.HorizontalScrollBar.Name = "";
            this.MiddleSpread.HorizontalScrollBar.Renderer = defaultScrollBarRenderer2;
            this.MiddleSpread.Location = new Point(3, 3);
            this.MiddleSpread.MessageBoxCaption = StringTable.ReadText15706Len20();
            this.MiddleSpread.Name = StringTable.ReadText9524Len40();
            this.MiddleSpread.Sheets.AddRange(new SheetView[] { this.MiddleSheet });
            this.MiddleSpread.Size = new Size(1059, 66);
            this.MiddleSpread.Skin = DefaultSpreadSkins.Classic;
            this.MiddleSpread.TabIndex = 4;
            this.MiddleSpread.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.MiddleSpread.LeaveCell += new LeaveCellEventHandler(this.MiddleSpread_LeaveCell);
            this.MiddleSpread.CellClick += new CellClickEventHandler(this.MiddleSpread_CellClick);
            this.MiddleSpread.ButtonClicked += new EditorNotifyEventHandler(this.MiddleSpread_ButtonClicked);
            //
            // MiddleSheet
            //
            this.MiddleSheet.Reset();
            this.MiddleSheet.ReferenceStyle = ReferenceStyle.R1C1;
            this.MiddleSheet.ColumnCount = 13;
            this.MiddleSheet.ColumnHeaderRowCount = 2;
            this.MiddleSheet.RowCount = 2;
            this.MiddleSheet.SheetName = StringTable.ReadText10070Len12();
            this.MiddleSheet.ActiveSkin = DefaultSkins.Default;
            this.MiddleSheet.Cells.Get(0, 6).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.MiddleSheet.Cells.Get(0, 6).ParseFormatInfo).NumberDecimalDigits = 0;
            this.MiddleSheet.Cells.Get(0, 6).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.MiddleSheet.Cells.Get(0, 6).Value = false;
            this.MiddleSheet.Cells.Get(1, 6).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.MiddleSheet.Cells.Get(1, 6).ParseFormatInfo).NumberDecimalDigits = 0;
            this.MiddleSheet.Cells.Get(1, 6).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.MiddleSheet.Cells.Get(1, 6).Value = false;
            this.MiddleSheet.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ColumnFooter.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.ColumnFooter.DefaultStyle.Locked = false;
            this.MiddleSheet.ColumnFooter.DefaultStyle.Parent = StringTable.ReadText14958Len26();
            this.MiddleSheet.ColumnFooter.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ColumnFooterSheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.ColumnFooterSheetCornerStyle.Locked = false;
            this.MiddleSheet.ColumnFooterSheetCornerStyle.Parent = StringTable.ReadText14952Len32();
            this.MiddleSheet.ColumnFooterSheetCornerStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 0).RowSpan = 2;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 0).Value = StringTable.ReadText576Len4();
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 1).RowSpan = 2;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 1).Value = StringTable.ReadText9246Len18();
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 2).RowSpan = 2;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 2).Value = StringTable.ReadText9118Len16();
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 3).RowSpan = 2;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 3).Value = StringTable.ReadText10214Len4();
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 4).ColumnSpan = 9;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 4).Value = StringTable.ReadText10242Len12();
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 4).Value = StringTable.ReadTextColumn2Header();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 5).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 5).Value = StringTable.LookupText267();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 6).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 6).Value = StringTable.ReadText2236Len6();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 6).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 7).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 7).Value = StringTable.ReadText11164Len4();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 7).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 8).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 8).Value = StringTable.Fragment19228Len16();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 9).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 9).Value = StringTable.ReadText4532Len6();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 10).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 10).Value = StringTable.ReadText7432Len4();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 11).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 11).Value = StringTable.ReadText5096Len4();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 12).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 12).Value = StringTable.ReadText696Len4();
            this.MiddleSheet.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.ColumnHeader.DefaultStyle.Locked = false;
            this.MiddleSheet.ColumnHeader.DefaultStyle.Parent = StringTable.ReadText14958Len26();
            this.MiddleSheet.ColumnHeader.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.Columns.Get(0).Width = 56F;
            this.MiddleSheet.Columns.Get(1).CellType = textCellType2;
            this.MiddleSheet.Columns.Get(1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(1).Locked = false;
            this.MiddleSheet.Columns.Get(1).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(1).Width = 113F;
            this.MiddleSheet.Columns.Get(2).Width = 113F;
            this.MiddleSheet.Columns.Get(3).CellType = textCellType3;
            this.MiddleSheet.Columns.Get(3).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(3).Locked = false;
            this.MiddleSheet.Columns.Get(3).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(3).Width = 73F;
            this.MiddleSheet.Columns.Get(4).CellType = checkBoxCellType1;
            this.MiddleSheet.Columns.Get(4).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(4).Label = StringTable.ReadTextColumn2Header();
            this.MiddleSheet.Columns.Get(4).Locked = false;
            this.MiddleSheet.Columns.Get(4).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(5).CellType = checkBoxCellType2;
            this.MiddleSheet.Columns.Get(5).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(5).Label = StringTable.LookupText267();
            this.MiddleSheet.Columns.Get(5).Locked = false;
            this.MiddleSheet.Columns.Get(5).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(5).Width = 83F;
            this.MiddleSheet.Columns.Get(6).CellType = checkBoxCellType3;
            this.MiddleSheet.Columns.Get(6).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(6).Label = StringTable.ReadText2236Len6();
            this.MiddleSheet.Columns.Get(6).Locked = false;
            this.MiddleSheet.Columns.Get(6).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(6).Width = 68F;
            this.MiddleSheet.Columns.Get(7).CellType = checkBoxCellType4;
            this.MiddleSheet.Columns.Get(7).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(7).Label = StringTable.ReadText11164Len4();
            this.MiddleSheet.Columns.Get(7).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(8).CellType = checkBoxCellType5;
            this.MiddleSheet.Columns.Get(8).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(8).Label = StringTable.Fragment19228Len16();
            this.MiddleSheet.Columns.Get(8).Width = 111F;
            this.MiddleSheet.Columns.Get(9).CellType = checkBoxCellType6;
            this.MiddleSheet.Columns.Get(9).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(9).Label = StringTable.ReadText4532Len6();
            this.MiddleSheet.Columns.Get(9).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(9).Width = 82F;
            this.MiddleSheet.Columns.Get(10).CellType = checkBoxCellType7;
            this.MiddleSheet.Columns.Get(10).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(10).Label = StringTable.ReadText7432Len4();
            this.MiddleSheet.Columns.Get(10).VerticalAlignment = CellVerticalAlignment.Center;
            this.MiddleSheet.Columns.Get(11).CellType = checkBoxCellType8;
            this.MiddleSheet.Columns.Get(11).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(11).Label = StringTable.ReadText5096Len4();
            this.MiddleSheet.Columns.Get(12).CellType = checkBoxCellType9;
            this.MiddleSheet.Columns.Get(12).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.MiddleSheet.Columns.Get(12).Label = StringTable.ReadText696Len4();
            this.MiddleSheet.DefaultStyle.Locked = false;
            this.MiddleSheet.FilterBar.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.FilterBar.DefaultStyle.Locked = false;
            this.MiddleSheet.FilterBar.DefaultStyle.Parent = StringTable.ReadText14578Len32();
            this.MiddleSheet.FilterBar.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.FilterBarHeaderStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.FilterBarHeaderStyle.Locked = false;
            this.MiddleSheet.FilterBarHeaderStyle.Parent = StringTable.ReadText14952Len32();
            this.MiddleSheet.FilterBarHeaderStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.RowHeader.Columns.Default.Resizable = false;
            this.MiddleSheet.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.RowHeader.DefaultStyle.Locked = false;
            this.MiddleSheet.RowHeader.DefaultStyle.Parent = StringTable.ReadText14952Len32();
            this.MiddleSheet.RowHeader.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.MiddleSheet.SheetCornerStyle.Locked = false;
            this.MiddleSheet.SheetCornerStyle.Parent = StringTable.ReadText14952Len32();
            this.MiddleSheet.SheetCornerStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.MiddleSheet.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.MiddleSheet.ReferenceStyle = ReferenceStyle.A1;
            //
            // BottomSpread
            //
            this.BottomSpread.AccessibleDescription = StringTable.ReadText8932Len80();
            this.BottomSpread.FocusRenderer = defaultFocusIndicatorRenderer1;
            this.BottomSpread.HorizontalScrollBar.Buttons = new FpScrollBarButtonCollection(StringTable.ReadText16156Len94());
            this.BottomSpread.HorizontalScrollBar.Name = "";
            this.BottomSpread.HorizontalScrollBar.Renderer = defaultScrollBarRenderer3;
            this.BottomSpread.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded;
            this.BottomSpread.Location = new Point(3, 4);
            this.BottomSpread.MessageBoxCaption = StringTable.ReadText15706Len20();
            this.BottomSpread.Name = StringTable.ReadText8438Len36();
            this.BottomSpread.Sheets.AddRange(new SheetView[] { this.BottomSheet });
            this.BottomSpread.Size = new Size(516, 452);
            this.BottomSpread.Skin = DefaultSpreadSkins.Classic;
            this.BottomSpread.TabIndex = 4;
            this.BottomSpread.TabStrip.ButtonPolicy = TabStripButtonPolicy.Never;
            this.BottomSpread.TabStripPlacement = TabStripPlacement.Top;
            this.BottomSpread.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded;
            this.BottomSpread.VisualStyles = FarPoint.Win.VisualStyles.Off;
            //
            // BottomSheet
            //
            this.BottomSheet.Reset();
            this.BottomSheet.ReferenceStyle = ReferenceStyle.R1C1;
            this.BottomSheet.ColumnCount = 3;
            this.BottomSheet.RowCount = 40;
            this.BottomSheet.SheetName = StringTable.ReadText6578Len6();
            this.BottomSheet.ActiveSkin = DefaultSkins.Default;
            this.BottomSheet.Cells.Get(0, 0).BackColor = SystemColors.GradientActiveCaption;
            this.BottomSheet.Cells.Get(0, 0).ColumnSpan = 3;
            this.BottomSheet.Cells.Get(0, 0).Font = new Font(StringTable.Fragment19856Len24(), 9F, FontStyle.Bold);
            this.BottomSheet.Cells.Get(0, 0).Value = StringTable.ReadText8130Len8();
            this.BottomSheet.Cells.Get(1, 0).Value = StringTable.ReadTextRow1Caption();
            this.BottomSheet.Cells.Get(1, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.Cells.Get(1, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(1, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(1, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(2, 0).Value = StringTable.ReadTextRow2Caption();
            this.BottomSheet.Cells.Get(2, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.Cells.Get(2, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(2, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(2, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(3, 0).Value = StringTable.ReadTextRow3Caption();
            this.BottomSheet.Cells.Get(4, 0).BackColor = SystemColors.GradientActiveCaption;
            this.BottomSheet.Cells.Get(4, 0).ColumnSpan = 3;
            this.BottomSheet.Cells.Get(4, 0).Font = new Font(StringTable.Fragment19856Len24(), 9F, FontStyle.Bold);
            this.BottomSheet.Cells.Get(4, 0).Value = StringTable.ReadText8036Len8();
            this.BottomSheet.Cells.Get(4, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(4, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(4, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(4, 1).Value = 12345;
            this.BottomSheet.Cells.Get(5, 0).Value = StringTable.ReadText7840Len12();
            this.BottomSheet.Cells.Get(5, 1).CellType = textCellType4;
            this.BottomSheet.Cells.Get(5, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(5, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(5, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(5, 1).Value = StringTable.ReadText1890Len4();
            this.BottomSheet.Cells.Get(6, 0).Value = StringTable.ReadText7710Len12();
            this.BottomSheet.Cells.Get(6, 1).CellType = textCellType5;
            this.BottomSheet.Cells.Get(6, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(6, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(6, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(6, 1).Value = StringTable.ReadText1890Len4();
            this.BottomSheet.Cells.Get(7, 0).Value = StringTable.Fragment7840Len16();
            this.BottomSheet.Cells.Get(7, 1).CellType = textCellType6;
            this.BottomSheet.Cells.Get(7, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.Cells.Get(7, 1).Value = StringTable.ReadTextAt7794Length10();
            this.BottomSheet.Cells.Get(8, 0).Value = StringTable.Fragment7710Len16();
            this.BottomSheet.Cells.Get(8, 1).CellType = textCellType7;
            this.BottomSheet.Cells.Get(8, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.Cells.Get(8, 1).Value = StringTable.ReadTextAt7794Length10();
            this.BottomSheet.Cells.Get(9, 0).Value = StringTable.Fragment7644Len24();
            this.BottomSheet.Cells.Get(9, 1).CellType = textCellType8;
            this.BottomSheet.Cells.Get(9, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(9, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(9, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(9, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(9, 1).Value = StringTable.ReadTextAt1852Length2();
            this.BottomSheet.Cells.Get(10, 0).Value = StringTable.Fragment7468Len24();
            this.BottomSheet.Cells.Get(10, 1).CellType = textCellType9;
            this.BottomSheet.Cells.Get(10, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(10, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(10, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(10, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(10, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.Cells.Get(11, 0).Value = StringTable.Fragment7310Len24();
            this.BottomSheet.Cells.Get(11, 1).CellType = textCellType10;
            this.BottomSheet.Cells.Get(11, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(11, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(11, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(11, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(11, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.Cells.Get(12, 0).Value = StringTable.Fragment7194Len24();
            this.BottomSheet.Cells.Get(12, 1).CellType = textCellType11;
            this.BottomSheet.Cells.Get(12, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(12, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(12, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(12, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(12, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.Cells.Get(13, 0).Value = StringTable.Fragment7040Len24();
            this.BottomSheet.Cells.Get(13, 1).CellType = textCellType12;
            this.BottomSheet.Cells.Get(13, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(13, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(13, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(13, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(13, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.Cells.Get(14, 0).Value = StringTable.Fragment6826Len24();
            this.BottomSheet.Cells.Get(14, 1).CellType = textCellType13;
            this.BottomSheet.Cells.Get(14, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(14, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(14, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(14, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(14, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.Cells.Get(15, 0).Value = StringTable.Fragment6686Len24();
            this.BottomSheet.Cells.Get(15, 1).CellType = textCellType14;
            this.BottomSheet.Cells.Get(15, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(15, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(15, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(15, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(15, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.Cells.Get(16, 0).Value = StringTable.Fragment6596Len24();
            this.BottomSheet.Cells.Get(16, 1).CellType = textCellType15;
            this.BottomSheet.Cells.Get(16, 1).HorizontalAlignment = CellHorizontalAlignment.Right;
            this.BottomSheet.Cells.Get(16, 1).ParseFormatInfo = (System.Globalization.NumberFormatInfo)cultureInfo.NumberFormat.Clone();
            ((System.Globalization.NumberFormatInfo)this.BottomSheet.Cells.Get(16, 1).ParseFormatInfo).NumberDecimalDigits = 0;
            this.BottomSheet.Cells.Get(16, 1).ParseFormatString = StringTable.ReadTextAt246Length2();
            this.BottomSheet.Cells.Get(16, 1).Value = StringTable.ReadTextAt134Length2();
            this.BottomSheet.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ColumnFooter.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.ColumnFooter.DefaultStyle.Locked = false;
            this.BottomSheet.ColumnFooter.DefaultStyle.Parent = StringTable.ReadText14958Len26();
            this.BottomSheet.ColumnFooter.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ColumnFooterSheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.ColumnFooterSheetCornerStyle.Locked = false;
            this.BottomSheet.ColumnFooterSheetCornerStyle.Parent = StringTable.ReadText14952Len32();
            this.BottomSheet.ColumnFooterSheetCornerStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.ColumnHeader.Cells.Get(0, 0).Value = StringTable.ReadText6364Len4();
            this.BottomSheet.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = CellVerticalAlignment.Center;
            this.BottomSheet.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.ColumnHeader.Cells.Get(0, 1).Value = StringTable.ReadText792Len12();
            this.BottomSheet.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = CellVerticalAlignment.Center;
            this.BottomSheet.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.ColumnHeader.Cells.Get(0, 2).Value = StringTable.Fragment806Len10();
            this.BottomSheet.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = CellVerticalAlignment.Center;
            this.BottomSheet.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.ColumnHeader.DefaultStyle.Locked = false;
            this.BottomSheet.ColumnHeader.DefaultStyle.Parent = StringTable.ReadText14958Len26();
            this.BottomSheet.ColumnHeader.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.Columns.Get(0).BackColor = SystemColors.GradientInactiveCaption;
            this.BottomSheet.Columns.Get(0).CellType = textCellType16;
            this.BottomSheet.Columns.Get(0).HorizontalAlignment = CellHorizontalAlignment.Center;
            this.BottomSheet.Columns.Get(0).Label = StringTable.ReadText6364Len4();
            this.BottomSheet.Columns.Get(0).Locked = false;
            this.BottomSheet.Columns.Get(0).VerticalAlignment = CellVerticalAlignment.Center;
            this.BottomSheet.Columns.Get(0).Width = 190F;
            this.BottomSheet.Columns.Get(1).Label = StringTable.ReadText792Len12();
            this.BottomSheet.Columns.Get(1).VerticalAlignment = CellVerticalAlignment.Center;
            this.BottomSheet.Columns.Get(1).Width = 150F;
            this.BottomSheet.Columns.Get(2).Label = StringTable.Fragment806Len10();
            this.BottomSheet.Columns.Get(2).Width = 150F;
            this.BottomSheet.DefaultStyle.Locked = false;
            this.BottomSheet.FilterBar.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.FilterBar.DefaultStyle.Locked = false;
            this.BottomSheet.FilterBar.DefaultStyle.Parent = StringTable.ReadText14578Len32();
            this.BottomSheet.FilterBar.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.FilterBarHeaderStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.FilterBarHeaderStyle.Locked = false;
            this.BottomSheet.FilterBarHeaderStyle.Parent = StringTable.ReadText14952Len32();
            this.BottomSheet.FilterBarHeaderStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.RowHeader.Columns.Default.Resizable = false;
            this.BottomSheet.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.RowHeader.DefaultStyle.Locked = false;
            this.BottomSheet.RowHeader.DefaultStyle.Parent = StringTable.ReadText14952Len32();
            this.BottomSheet.RowHeader.DefaultStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.RowHeader.Visible = false;
            this.BottomSheet.SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.General;
            this.BottomSheet.SheetCornerStyle.Locked = false;
            this.BottomSheet.SheetCornerStyle.Parent = StringTable.ReadText14952Len32();
            this.BottomSheet.SheetCornerStyle.VerticalAlignment = CellVerticalAlignment.General;
            this.BottomSheet.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.BottomSheet.ReferenceStyle = ReferenceStyle.A1;
            //
            // splitContainer_Right
            //
            this.splitContainer_Right.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.splitContainer_Right.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer_Right.FixedPanel = FixedPanel.Panel1;
            this.splitContainer_Right.Location = new Point(0, 27);
            this.splitContainer_Right.Name = StringTable.ReadText6308Len30();
            this.splitContainer_Right.Panel1.Controls.Add(this.splitContainer3);
            this.splitContainer_Right.Panel2.Controls.Add(this.splitContainer1);
            this.splitContainer_Right.Size = new Size(1765, 485);
            this.splitContainer_Right.SplitterDistance = 140;
            this.splitContainer_Right.TabIndex = 3;
            //
            // splitContainer3
            //
            this.splitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer3.Dock = DockStyle.Fill;
            this.splitContainer3.Location = new Point(0, 0);
            this.splitContainer3.Name = StringTable.ReadText6108Len30();
            this.splitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer3.Panel1.Controls.Add(this.label1);
            this.splitContainer3.Panel1.Controls.Add(this.NodeTree);
            this.splitContainer3.Panel2.Controls.Add(this.label3);
            this.splitContainer3.Panel2.Controls.Add(this.ConfirmTree);
            this.splitContainer3.Size = new Size(140, 485);
            this.splitContainer3.SplitterDistance = 203;
            this.splitContainer3.TabIndex = 4;
            //
            // label1
            //
            this.label1.AutoSize = true;
            this.label1.Location = new Point(3, 4);
            this.label1.Name = StringTable.Fragment5926Len12();
            this.label1.Size = new Size(108, 12);
            this.label1.TabIndex = 2;
            this.label1.Text = StringTable.ReadText5794Len20();
            //
            // NodeTree
            //
            this.NodeTree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.NodeTree.Location = new Point(0, 24);
            this.NodeTree.Name = StringTable.ReadText16804Len14();
            treeNode1.Name = StringTable.ReadText6252Len8();
            treeNode1.Text = StringTable.ReadText17490Len10();
            treeNode2.Name = StringTable.ReadText5500Len8();
            treeNode2.Text = StringTable.ReadText10834Len4();
            treeNode3.Name = StringTable.ReadText5492Len8();
            treeNode3.Text = StringTable.ReadText10498Len4();
            treeNode4.Name = StringTable.ReadText5458Len8();
            treeNode4.Text = StringTable.ReadTextAt932Length2();
            treeNode5.Name = StringTable.ReadText13556Len8();
            treeNode5.Text = StringTable.ReadText7476Len4();
            treeNode6.Name = StringTable.ReadText5378Len8();
            treeNode6.Text = StringTable.ReadText7202Len4();
            treeNode7.Name = StringTable.ReadText5322Len8();
            treeNode7.Text = StringTable.ReadText12770Len4();
            treeNode8.Name = StringTable.ReadText18840Len8();
            treeNode8.Text = StringTable.ReadText6834Len4();
            treeNode9.Name = StringTable.ReadText20820Len10();
            treeNode9.Text = StringTable.ReadText4968Len4();
            treeNode10.Name = StringTable.ReadText6218Len8();
            treeNode10.Text = StringTable.ReadText1136Len8();
            this.NodeTree.Nodes.AddRange(new TreeNode[] { treeNode1, treeNode4, treeNode10 });
            this.NodeTree.Size = new Size(136, 177);
            this.NodeTree.TabIndex = 1;
            //
            // label3
            //
            this.label3.AutoSize = true;
            this.label3.Location = new Point(3, 4);
            this.label3.Name = StringTable.Fragment5106Len12();
            this.label3.Size = new Size(77, 12);
            this.label3.TabIndex = 3;
            this.label3.Text = StringTable.ReadText4980Len12();
            //
            // ConfirmTree
            //
            this.ConfirmTree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.ConfirmTree.CheckBoxes = true;
            this.ConfirmTree.Location = new Point(0, 24);
            this.ConfirmTree.Name = StringTable.ReadText4876Len18();
            treeNode11.Name = StringTable.ReadText6252Len8();
            treeNode11.Text = StringTable.ReadText18088Len8();
            treeNode12.Name = StringTable.ReadText5500Len8();
            treeNode12.Text = StringTable.Fragment290Len2();
            treeNode13.Name = StringTable.ReadText5492Len8();
            treeNode13.Text = StringTable.Fragment1782Len2();
            treeNode14.Name = StringTable.LookupText088();
            treeNode14.Text = StringTable.LookupText088();
            treeNode15.Name = StringTable.ReadText13556Len8();
            treeNode15.Text = StringTable.Fragment290Len2();
            treeNode16.Name = StringTable.ReadText5378Len8();
            treeNode16.Text = StringTable.Fragment1782Len2();
            treeNode17.Name = StringTable.ReadText5322Len8();
            treeNode17.Text = StringTable.Fragment6244Len8();
            treeNode18.Name = StringTable.LookupText089();
            treeNode18.Text = StringTable.LookupText089();
            this.ConfirmTree.Nodes.AddRange(new TreeNode[] { treeNode11, treeNode14, treeNode18 });
            this.ConfirmTree.Size = new Size(135, 253);
            this.ConfirmTree.TabIndex = 2;
            //
            // menuStrip
            //
            this.menuStrip.Items.AddRange(new ToolStripItem[] { this.ToolStripMenuItem_Tool });
            this.menuStrip.Location = new Point(0, 0);
            this.menuStrip.Name = StringTable.ReadText4766Len20();
            this.menuStrip.Size = new Size(1775, 24);
            this.menuStrip.TabIndex = 5;
            this.menuStrip.Text = StringTable.ReadText4766Len20();
            //
            // ToolStripMenuItem_Tool
            //
            this.ToolStripMenuItem_Tool.DropDownItems.AddRange(new ToolStripItem[] { this.ToolStripMenuItem_Version });
            this.ToolStripMenuItem_Tool.Name = StringTable.ReadText5734Len42();
            this.ToolStripMenuItem_Tool.Size = new Size(53, 20);
            this.ToolStripMenuItem_Tool.Text = StringTable.ReadText92Len8();
            this.ToolStripMenuItem_Tool.Visible = false;
            //
            // ToolStripMenuItem_Version
            //
            this.ToolStripMenuItem_Version.Name = StringTable.ReadText4218Len54();
            this.ToolStripMenuItem_Version.Size = new Size(178, 22);
            this.ToolStripMenuItem_Version.Text = StringTable.ReadText3824Len20();
            //
            // Button_OK
            //
            this.Button_OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.Button_OK.Location = new Point(1609, 518);
            this.Button_OK.Name = StringTable.Fragment3670Len18();
            this.Button_OK.Size = new Size(75, 23);
            this.Button_OK.TabIndex = 6;
            this.Button_OK.Text = StringTable.ReadTextAt3594Length8();
            this.Button_OK.UseVisualStyleBackColor = true;
            this.Button_OK.Click += new EventHandler(this.Button_OK_Click);
            //
            // Button_Cancel
            //
            this.Button_Cancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.Button_Cancel.Location = new Point(1690, 518);
            this.Button_Cancel.Name = StringTable.Fragment3510Len26();
            this.Button_Cancel.Size = new Size(75, 23);
            this.Button_Cancel.TabIndex = 7;
            this.Button_Cancel.Text = StringTable.ReadText13916Len4();
            this.Button_Cancel.UseVisualStyleBackColor = true;
            this.Button_Cancel.Click += new EventHandler(this.Button_Cancel_Click);
            //
            // TextBox_debugSwiche
            //
            this.TextBox_debugSwiche.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.TextBox_debugSwiche.Location = new Point(1294, 520);
            this.TextBox_debugSwiche.Name = StringTable.ReadText3376Len26();
            this.TextBox_debugSwiche.Size = new Size(309, 19);
            this.TextBox_debugSwiche.TabIndex = 0;
            this.TextBox_debugSwiche.Visible = false;
            //
            // FrmDiffConfirm
            //
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(1775, 543);
            this.Controls.Add(this.TextBox_debugSwiche);
            this.Controls.Add(this.Button_Cancel);
            this.Controls.Add(this.Button_OK);
            this.Controls.Add(this.splitContainer_Right);
            this.Controls.Add(this.menuStrip);
            this.Font = new Font(StringTable.Fragment19856Len24(), 9F, FontStyle.Regular, GraphicsUnit.Point, 128);
            this.Icon = (Icon)resources.GetObject(StringTable.Fragment3238Len20());
            this.MainMenuStrip = this.menuStrip;
            this.MinimizeBox = false;
            this.Name = StringTable.ReadText3074Len28();
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = StringTable.ReadText2748Len30();
            this.FormClosed += new FormClosedEventHandler(this.FrmDiffConfirm_FormClosed);
            this.Load += new EventHandler(this.FrmDiffConfirm_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitContainer1).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel1.PerformLayout();
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitContainer2).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.splitContainer_Top.Panel1.ResumeLayout(false);
            this.splitContainer_Top.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitContainer_Top).EndInit();
            this.splitContainer_Top.ResumeLayout(false);
            ((ISupportInitialize)this.LeftPreview).EndInit();
            ((ISupportInitialize)this.RightPreview).EndInit();
            ((ISupportInitialize)this.TopSpread).EndInit();
            ((ISupportInitialize)this.TopSheet).EndInit();
            ((ISupportInitialize)this.MiddleSpread).EndInit();
            ((ISupportInitialize)this.MiddleSheet).EndInit();
            ((ISupportInitialize)this.BottomSpread).EndInit();
            ((ISupportInitialize)this.BottomSheet).EndInit();
            this.splitContainer_Right.Panel1.ResumeLayout(false);
            this.splitContainer_Right.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splitContainer_Right).EndInit();
            this.splitContainer_Right.ResumeLayout(false);
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel1.PerformLayout();
            this.splitContainer3.Panel2.ResumeLayout(false);
            this.splitContainer3.Panel2.PerformLayout();
            ((ISupportInitialize)this.splitContainer3).EndInit();
            this.splitContainer3.ResumeLayout(false);
            this.menuStrip.ResumeLayout(false);
            this.menuStrip.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
