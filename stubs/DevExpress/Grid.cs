// Stands in for DevExpress: the data grid, a DataGridView showing its GridView's columns and rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
    /// <summary>
    /// The grid: a DataGridView bound to DataSource, with one column for each visible column of MainView,
    /// in VisibleIndex order, and one button column for each button of a column's button editor.
    /// A row handle is the row's index in the bound list, as in the DataGridView.
    /// </summary>
    public class GridControl : DataGridView, ISupportInitialize
    {
        public GridControl()
        {
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            MultiSelect = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
        }

        GridView view;
        public GridView MainView
        {
            get => view;
            set { view = value; view.GridControl = this; }
        }
        public List<RepositoryItem> RepositoryItems { get; } = new List<RepositoryItem>();
        public List<BaseView> ViewCollection { get; } = new List<BaseView>();

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() => Build();

        internal void Build()
        {
            Columns.Clear();
            ReadOnly = !view.OptionsBehavior.Editable || view.OptionsBehavior.ReadOnly;
            AllowUserToAddRows = !ReadOnly && view.OptionsView.NewItemRowPosition != NewItemRowPosition.None;
            RowHeadersVisible = view.OptionsView.ShowIndicator;
            ColumnHeadersVisible = view.OptionsView.ShowColumnHeaders;
            foreach (var c in view.Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex))
            {
                Columns.Add(new DataGridViewTextBoxColumn { Name = c.Name, DataPropertyName = c.FieldName, HeaderText = c.Caption, Width = c.Width, Tag = c });
                if (c.ColumnEdit is RepositoryItemButtonEdit edit)
                    foreach (var b in edit.Buttons)
                        Columns.Add(new DataGridViewButtonColumn { Text = b.Label, UseColumnTextForButtonValue = true, ToolTipText = b.ToolTip, Width = 24, Tag = (edit, b) });
            }
        }

        // The display text is the column's DisplayFormat applied to the value, then CustomColumnDisplayText.
        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            base.OnCellFormatting(e);
            if (e.RowIndex < 0 || !(Columns[e.ColumnIndex].Tag is GridColumn column)) return;
            var args = new CustomColumnDisplayTextEventArgs(column, e.Value, column.DisplayFormat.GetDisplayText(e.Value));
            view.OnCustomColumnDisplayText(args);
            e.Value = args.DisplayText;
            e.FormattingApplied = true;
        }

        // Typed numbers may carry the display format's currency symbol or group separators; empty text is no value.
        protected override void OnCellParsing(DataGridViewCellParsingEventArgs e)
        {
            base.OnCellParsing(e);
            if (!(e.Value is string text) || e.DesiredType == typeof(string) || e.DesiredType == typeof(object)) return;
            if (text.Trim() == "")
                e.Value = DBNull.Value;
            else if (Type.GetTypeCode(e.DesiredType) >= TypeCode.SByte && Type.GetTypeCode(e.DesiredType) <= TypeCode.Decimal
                && double.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out var number))
                e.Value = Convert.ChangeType(number, e.DesiredType);
            else return;
            e.ParsingApplied = true;
        }

        // A wrong entry is refused without the DataGridView's message box.
        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
            => base.OnDataError(false, e);

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (e.RowIndex >= 0) view.OnCellValueChanged();
        }

        // Typing into the new-item row adds a row to the bound list; InitNewRow then fills its defaults.
        protected override void OnUserAddedRow(DataGridViewRowEventArgs e)
        {
            base.OnUserAddedRow(e);
            view.OnInitNewRow(new InitNewRowEventArgs(e.Row.Index));
        }

        protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnCellMouseClick(e);
            if (e.RowIndex >= 0) view.OnRowClick(new RowClickEventArgs(e, e.Clicks, e.RowIndex));
        }

        protected override void OnCellMouseDoubleClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnCellMouseDoubleClick(e);
            if (e.RowIndex >= 0) view.OnRowClick(new RowClickEventArgs(e, 2, e.RowIndex));
        }

        // A click on a button column focuses its row and raises the button editor's ButtonClick.
        protected override void OnCellContentClick(DataGridViewCellEventArgs e)
        {
            base.OnCellContentClick(e);
            if (e.RowIndex < 0 || !(Columns[e.ColumnIndex].Tag is ValueTuple<RepositoryItemButtonEdit, EditorButton> button)) return;
            CurrentCell = this[e.ColumnIndex, e.RowIndex];
            button.Item1.RaiseButtonClick(this, button.Item2);
        }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : Component
    {
        public string Name { get; set; }
        public string Caption { get; set; } = "";
        public string FieldName { get; set; } = "";
        public bool Visible { get; set; }
        public int VisibleIndex { get; set; } = -1;
        public int Width { get; set; } = 75;
        public RepositoryItem ColumnEdit { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
    }

    public class OptionsColumn { public bool FixedWidth { get; set; } }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        public string Name { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(GridColumn column, object value, string displayText)
        {
            Column = column;
            Value = value;
            DisplayText = displayText;
        }
        public GridColumn Column { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
    }

    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum DrawFocusRectStyle { CellFocus, RowFocus }
    public enum NewItemRowPosition { None, Top, Bottom }

    public class GridOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
    }

    public class GridOptionsView
    {
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowColumnHeaders { get; set; } = true;
    }

    public class GridOptionsSelection { public bool EnableAppearanceFocusedCell { get; set; } = true; }

    public class GridOptionsFind
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowClearButton { get; set; } = true;
    }

    /// <summary>The columns, options and events of a grid; its rows are the GridControl's bound list.</summary>
    public class GridView : BaseView
    {
        // The focused row handle when no row is focused, and when the new-item row is.
        const int InvalidRowHandle = int.MinValue, NewItemRowHandle = int.MinValue + 1;

        public List<GridColumn> Columns { get; } = new List<GridColumn>();
        public GridControl GridControl { get; set; }
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsFind OptionsFind { get; } = new GridOptionsFind();

        public event RowClickEventHandler RowClick;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event InitNewRowEventHandler InitNewRow;
        public event EventHandler CellValueChanged;

        internal void OnRowClick(RowClickEventArgs e) => RowClick?.Invoke(this, e);
        internal void OnCustomColumnDisplayText(CustomColumnDisplayTextEventArgs e) => CustomColumnDisplayText?.Invoke(this, e);
        internal void OnInitNewRow(InitNewRowEventArgs e) => InitNewRow?.Invoke(this, e);
        internal void OnCellValueChanged() => CellValueChanged?.Invoke(this, EventArgs.Empty);

        IList Rows => GridControl == null ? null : ListBindingHelper.GetList(GridControl.DataSource, GridControl.DataMember) as IList;

        public int FocusedRowHandle
        {
            get
            {
                var cell = GridControl?.CurrentCell;
                if (cell == null) return InvalidRowHandle;
                return GridControl.Rows[cell.RowIndex].IsNewRow ? NewItemRowHandle : cell.RowIndex;
            }
        }

        public bool IsEditing => GridControl != null && GridControl.IsCurrentCellInEditMode;

        /// <summary>The bound item of the row, a DataRowView for a DataTable; null for no such row.</summary>
        public object GetRow(int rowHandle)
        {
            var rows = Rows;
            return rows != null && rowHandle >= 0 && rowHandle < rows.Count ? rows[rowHandle] : null;
        }

        public void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            var row = GetRow(rowHandle);
            if (row == null) return;
            TypeDescriptor.GetProperties(row)[column.FieldName].SetValue(row, value ?? DBNull.Value);
            OnCellValueChanged();
        }

        /// <summary>Only one row is selected at a time, the focused one: it is deleted.</summary>
        public void DeleteSelectedRows()
        {
            int handle = FocusedRowHandle;
            if (handle >= 0 && handle < Rows.Count) Rows.RemoveAt(handle);
        }
    }

    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs mouse, int clicks, int rowHandle) : base(mouse.Button, clicks, mouse.X, mouse.Y, mouse.Delta)
        {
            RowHandle = rowHandle;
        }
        public int RowHandle { get; }
    }

    public class InitNewRowEventArgs : EventArgs
    {
        public InitNewRowEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }

    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);
    public delegate void InitNewRowEventHandler(object sender, InitNewRowEventArgs e);
}
