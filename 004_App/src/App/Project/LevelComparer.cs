using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DiffCommon;
using FarPoint.Win.Spread;

namespace App.Project
{
    /// <summary>
    /// FrmDiffConfirm's helper: the level pairing of a difference run, the point compares of the
    /// registry, and the three sheets (top: MemberRegistry.Records, middle: MemberRegistry.Changes,
    /// bottom: the parameters of the row picked in either).
    /// </summary>
    internal static class LevelComparer
    {
        // Top sheet: kind, prefix, suffix, state, then IsFlagged, IsFixed, IsLinked.
        private const int TopFlagColumn = 4;
        // Middle sheet: kind, prefix, suffix, state, then the nine change flags.
        private const int MiddleFlagColumn = 4;

        /// <summary>
        /// Pairs the job's levels (name, height) with the model's by position into
        /// MemberRegistry.Summaries: Key/Amount are the job's, Label/Weight the model's, and a job
        /// level with no model level at its position is enabled, to be created.
        /// </summary>
        internal static void CompareLevels(List<(string, double)> jobLevels, List<(string, double)> modelLevels)
        {
            MemberRegistry.Summaries = jobLevels.Select((level, i) => i < modelLevels.Count
                ? new MemberRegistry.MemberSummary(level.Item1, level.Item2, false, modelLevels[i].Item1, modelLevels[i].Item2)
                : new MemberRegistry.MemberSummary(level.Item1, level.Item2, true, "", 0.0)).ToList();
        }

        /// <summary>
        /// Both lists hold the same number of points and each lies within tolerance of the point
        /// at the same position.
        /// </summary>
        internal static bool PointsMatch(IList<Vector3D> a, IList<Vector3D> b, double tolerance)
        {
            if (a.Count != b.Count)
            {
                return false;
            }
            for (int i = 0; i < a.Count; i++)
            {
                if (!a[i].IsNear(b[i], tolerance))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// The same closed outline: equal point counts, and the points match from some starting
        /// point in either direction.
        /// </summary>
        internal static bool PolygonsMatch(List<Vector3D> a, List<Vector3D> b, double tolerance)
        {
            if (a.Count != b.Count)
            {
                return false;
            }
            var reversed = Enumerable.Reverse(b).ToList();
            for (int shift = 0; shift < b.Count; shift++)
            {
                var rotated = b.Skip(shift).Concat(b.Take(shift)).ToList();
                var rotatedBack = reversed.Skip(shift).Concat(reversed.Take(shift)).ToList();
                if (PointsMatch(a, rotated, tolerance) || PointsMatch(a, rotatedBack, tolerance))
                {
                    return true;
                }
            }
            return a.Count == 0;
        }

        /// <summary>
        /// A menu radio button that switches the dialog between the records list and the changes
        /// list.
        /// </summary>
        internal static ToolStripControlHost CreateModeHost(string text, bool isChecked, string toolTip)
        {
            var radio = new RadioButton { Text = text, Checked = isChecked, AutoSize = true, BackColor = System.Drawing.Color.Transparent };
            var host = new ToolStripControlHost(radio) { ToolTipText = toolTip };
            // The mode buttons sit in one menu: checking one unchecks the others.
            radio.CheckedChanged += (s, e) =>
            {
                if (radio.Checked && host.Owner != null)
                {
                    foreach (var other in host.Owner.Items.OfType<ToolStripControlHost>().Select(h => h.Control).OfType<RadioButton>().Where(r => r != radio))
                    {
                        other.Checked = false;
                    }
                }
            };
            return host;
        }

        /// <summary>
        /// True while the records list (the first mode) is shown.
        /// </summary>
        internal static bool IsRecordsMode(FrmDiffConfirm form) => ((RadioButton)form.ModeHostPrimary.Control).Checked;

        internal static void ApplyMode(FrmDiffConfirm form)
        {
            bool records = IsRecordsMode(form);
            form.TopSpread.Visible = records;
            form.MiddleSpread.Visible = !records;
            ClearSheet(form.BottomSheet);
        }

        internal static void SetupSpread(FpSpread spread, bool rowMode, bool protect)
        {
            if (rowMode)
            {
                spread.ActiveSheet.OperationMode = OperationMode.RowMode;
            }
            spread.ActiveSheet.Protect = protect;
        }

        internal static void ClearSheet(SheetView sheet)
        {
            sheet.RowCount = 0;
        }

        internal static void LoadTopSheet(SheetView sheet)
        {
            sheet.RowCount = MemberRegistry.Records.Count;
            for (int i = 0; i < MemberRegistry.Records.Count; i++)
            {
                var record = MemberRegistry.Records[i];
                sheet.Cells[i, 0].Value = record.BuzaiType.ToText();
                sheet.Cells[i, 1].Value = record.CodePrefix;
                sheet.Cells[i, 2].Value = record.CodeSuffix;
                sheet.Cells[i, 3].Value = record.State.ToText();
                sheet.Cells[i, TopFlagColumn].Value = record.IsFlagged;
                sheet.Cells[i, TopFlagColumn + 1].Value = record.IsFixed;
                sheet.Cells[i, TopFlagColumn + 2].Value = record.IsLinked;
            }
        }

        internal static void LoadMiddleSheet(SheetView sheet)
        {
            sheet.RowCount = MemberRegistry.Changes.Count;
            for (int i = 0; i < MemberRegistry.Changes.Count; i++)
            {
                var change = MemberRegistry.Changes[i];
                sheet.Cells[i, 0].Value = change.BuzaiType.ToText();
                sheet.Cells[i, 1].Value = change.CodePrefix;
                sheet.Cells[i, 2].Value = change.CodeSuffix;
                sheet.Cells[i, 3].Value = change.State.ToText();
                bool[] flags = ChangeFlags(change);
                for (int j = 0; j < flags.Length; j++)
                {
                    sheet.Cells[i, MiddleFlagColumn + j].Value = flags[j];
                }
            }
        }

        private static bool[] ChangeFlags(MemberRegistry.MemberChange c) => new[]
        {
            c.IsNameChanged, c.IsSizeChanged, c.IsParamChanged, c.IsAdded, c.IsRebarChanged,
            c.IsSteelChanged, c.IsStateChanged, c.IsFlagChanged, c.IsDeleted,
        };

        /// <summary>
        /// The bottom sheet lists the parameters: name, the job's value, the model's values.
        /// </summary>
        private static void ShowParams(SheetView bottom, IEnumerable<MemberRegistry.ParamValue> parameters)
        {
            var list = parameters.Where(p => !p.IsHidden).ToList();
            bottom.RowCount = list.Count;
            for (int i = 0; i < list.Count; i++)
            {
                bottom.Cells[i, 0].Value = list[i].Name;
                bottom.Cells[i, 1].Value = FormatValue(list[i].ValueOutput);
                bottom.Cells[i, 2].Value = list[i].Args == null ? "" : string.Join(",", list[i].Args.Select(FormatValue));
            }
        }

        private static string FormatValue(object value) => value switch
        {
            null => "",
            System.Collections.IEnumerable items and not string => string.Join(" ", items.Cast<object>().Select(FormatValue)),
            _ => value.ToString(),
        };

        internal static void ShowTopRow(int row, SheetView bottom, SheetView top)
        {
            if (row < 0 || row >= MemberRegistry.Records.Count)
            {
                return;
            }
            ShowParams(bottom, MemberRegistry.Records[row].Parameters.Where(p => p.IsSecParam));
        }

        internal static void ShowMiddleRow(int row, SheetView bottom, SheetView middle)
        {
            if (row < 0 || row >= MemberRegistry.Changes.Count)
            {
                return;
            }
            MemberRegistry.Changes[row].MarkInTargets();
            ShowParams(bottom, MemberRegistry.Changes[row].Params);
        }

        internal static void TopCellClicked(SheetView top, SheetView bottom, CellClickEventArgs e)
        {
            if (!e.ColumnHeader)
            {
                ShowTopRow(e.Row, bottom, top);
            }
        }

        internal static void MiddleCellClicked(SheetView middle, SheetView bottom, CellClickEventArgs e)
        {
            if (!e.ColumnHeader)
            {
                ShowMiddleRow(e.Row, bottom, middle);
            }
        }

        /// <summary>
        /// A flag toggled in the top sheet goes into its record at once.
        /// </summary>
        internal static void TopButtonClicked(SheetView bottom, SheetView top, int row)
        {
            CommitTopRow(top, row);
            ShowTopRow(row, bottom, top);
        }

        internal static void MiddleButtonClicked(SheetView bottom, SheetView middle, int row)
        {
            CommitMiddleRow(middle, row);
            ShowMiddleRow(row, bottom, middle);
        }

        /// <summary>
        /// The OK button: every row's flags and the editable names go back into the registry.
        /// </summary>
        internal static void CommitEdits(FrmDiffConfirm form)
        {
            for (int i = 0; i < MemberRegistry.Records.Count && i < form.TopSheet.RowCount; i++)
            {
                CommitTopRow(form.TopSheet, i);
            }
            for (int i = 0; i < MemberRegistry.Changes.Count && i < form.MiddleSheet.RowCount; i++)
            {
                CommitMiddleRow(form.MiddleSheet, i);
            }
        }

        private static void CommitTopRow(SheetView top, int row)
        {
            if (row < 0 || row >= MemberRegistry.Records.Count)
            {
                return;
            }
            var record = MemberRegistry.Records[row];
            record.CodeSuffix = Convert.ToString(top.Cells[row, 2].Value) ?? "";
            record.IsFlagged = Convert.ToBoolean(top.Cells[row, TopFlagColumn].Value);
            record.IsFixed = Convert.ToBoolean(top.Cells[row, TopFlagColumn + 1].Value);
            record.IsLinked = Convert.ToBoolean(top.Cells[row, TopFlagColumn + 2].Value);
        }

        private static void CommitMiddleRow(SheetView middle, int row)
        {
            if (row < 0 || row >= MemberRegistry.Changes.Count)
            {
                return;
            }
            var c = MemberRegistry.Changes[row];
            c.CodePrefix = Convert.ToString(middle.Cells[row, 1].Value) ?? "";
            bool Flag(int j) => Convert.ToBoolean(middle.Cells[row, MiddleFlagColumn + j].Value);
            c.IsNameChanged = Flag(0);
            c.IsSizeChanged = Flag(1);
            c.IsParamChanged = Flag(2);
            c.IsAdded = Flag(3);
            c.IsRebarChanged = Flag(4);
            c.IsSteelChanged = Flag(5);
            c.IsStateChanged = Flag(6);
            c.IsFlagChanged = Flag(7);
            c.IsDeleted = Flag(8);
        }
    }
}
