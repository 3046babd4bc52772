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
    /// The grid: a DataGridView in virtual mode over the list of DataSource (a DataTable's DefaultView), with one
    /// column for each visible column of MainView, in VisibleIndex order, and one button column for each button of a
    /// column's button editor. A row handle is the row's index in that list. With a NewItemRowPosition an editable
    /// grid has one more, empty row: a value entered there adds a row to the list (InitNewRow first).
    /// </summary>
    public class GridControl : DataGridView, ISupportInitialize
    {
        public GridControl()
        {
            VirtualMode = true;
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

        object dataSource;
        IBindingList boundList;
        public new object DataSource
        {
            get => dataSource;
            set
            {
                if (boundList != null) boundList.ListChanged -= OnListChanged;
                dataSource = value;
                boundList = List as IBindingList;
                if (boundList != null) boundList.ListChanged += OnListChanged;
                ShowRows();
            }
        }

        internal IList List => ListBindingHelper.GetList(dataSource) as IList;

        void OnListChanged(object sender, ListChangedEventArgs e) => ShowRows();

        void ShowRows()
        {
            if (ColumnCount == 0) return;
            bool newItemRow = !ReadOnly && view.OptionsView.NewItemRowPosition != NewItemRowPosition.None && boundList != null && boundList.AllowNew;
            RowCount = (List?.Count ?? 0) + (newItemRow ? 1 : 0);
            Invalidate();
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() => Build();

        // Typed text goes to the row as it is: GridView.SetValue converts it to the field's type.
        class TextCell : DataGridViewTextBoxCell
        {
            public override object ParseFormattedValue(object formattedValue, DataGridViewCellStyle cellStyle,
                TypeConverter formattedValueTypeConverter, TypeConverter valueTypeConverter) => formattedValue;
        }

        internal void Build()
        {
            Columns.Clear();
            ReadOnly = !view.OptionsBehavior.Editable || view.OptionsBehavior.ReadOnly;
            RowHeadersVisible = view.OptionsView.ShowIndicator;
            ColumnHeadersVisible = view.OptionsView.ShowColumnHeaders;
            foreach (var c in view.Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex))
            {
                // Columns here never sort. In DevExpress, a click on a column header sorts the
                // grid by default.
                Columns.Add(new DataGridViewTextBoxColumn { Name = c.Name, HeaderText = c.Caption, Width = c.Width, Tag = c, CellTemplate = new TextCell(), SortMode = DataGridViewColumnSortMode.NotSortable });
                if (c.ColumnEdit is RepositoryItemButtonEdit edit)
                    foreach (var b in edit.Buttons)
                        Columns.Add(new DataGridViewButtonColumn { Text = b.Label, UseColumnTextForButtonValue = true, ToolTipText = b.ToolTip, Width = 24, Tag = (edit, b) });
            }
            ShowRows();
        }

        protected override void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
        {
            base.OnCellValueNeeded(e);
            var row = view.GetRow(e.RowIndex);
            if (row != null && Columns[e.ColumnIndex].Tag is GridColumn column) e.Value = GridView.Field(row, column.FieldName)?.GetValue(row);
        }

        // A wrong entry (a number that doesn't parse) is refused.
        protected override void OnCellValuePushed(DataGridViewCellValueEventArgs e)
        {
            base.OnCellValuePushed(e);
            if (!(Columns[e.ColumnIndex].Tag is GridColumn column)) return;
            bool adding = e.RowIndex == List.Count;
            // Unlike DevExpress, which by default reports an invalid value with an error message
            // and keeps the editor open, the catch below drops the entry without a word and
            // cancels the row begun for it.
            try
            {
                if (adding)
                {
                    boundList.AddNew();
                    view.OnInitNewRow(new InitNewRowEventArgs(e.RowIndex));
                }
                view.SetValue(e.RowIndex, column, e.Value);
                if (adding) (view.GetRow(e.RowIndex) as IEditableObject)?.EndEdit();
            }
            catch (Exception x) when (x is FormatException || x is InvalidCastException || x is OverflowException || x is ArgumentException)
            {
                if (adding) (view.GetRow(e.RowIndex) as IEditableObject)?.CancelEdit();
            }
        }

        // As the grid's own editor does, a value being typed goes to its row when the grid is validated.
        protected override void OnValidating(CancelEventArgs e)
        {
            base.OnValidating(e);
            if (IsCurrentCellInEditMode) EndEdit();
        }

        // Any other failure keeps the cell in edit mode, without the DataGridView's message box.
        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
            => base.OnDataError(false, e);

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

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (e.RowIndex >= 0) view.OnCellValueChanged();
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
        /// <summary>
        /// Build reads ShowIndicator and ShowColumnHeaders but not ShowGroupPanel, so no group
        /// panel appears. DevExpress shows the group panel by default.
        /// </summary>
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
        /// <summary>
        /// FocusRectStyle, OptionsSelection and OptionsFind are only stored, and no code here reads
        /// them. In DevExpress they set how focus is drawn and how the find panel's buttons appear.
        /// </summary>
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsFind OptionsFind { get; } = new GridOptionsFind();

        public event RowClickEventHandler RowClick;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event InitNewRowEventHandler InitNewRow;
        /// <summary>
        /// A plain EventHandler with empty arguments, unlike DevExpress's CellValueChanged. That
        /// event passes the row handle, the column and the new value.
        /// </summary>
        public event EventHandler CellValueChanged;

        internal void OnRowClick(RowClickEventArgs e) => RowClick?.Invoke(this, e);
        internal void OnCustomColumnDisplayText(CustomColumnDisplayTextEventArgs e) => CustomColumnDisplayText?.Invoke(this, e);
        internal void OnInitNewRow(InitNewRowEventArgs e) => InitNewRow?.Invoke(this, e);
        internal void OnCellValueChanged() => CellValueChanged?.Invoke(this, EventArgs.Empty);

        /// <summary>
        /// Read-only in this stub. In DevExpress, setting FocusedRowHandle moves the focus to that
        /// row.
        /// </summary>
        public int FocusedRowHandle
        {
            get
            {
                var cell = GridControl?.CurrentCell;
                if (cell == null || GridControl.List == null) return InvalidRowHandle;
                return cell.RowIndex < GridControl.List.Count ? cell.RowIndex : NewItemRowHandle;
            }
        }

        public bool IsEditing => GridControl != null && GridControl.IsCurrentCellInEditMode;

        /// <summary>The item of the row, a DataRowView for a DataTable; null for no such row.</summary>
        public object GetRow(int rowHandle)
        {
            var rows = GridControl?.List;
            return rows != null && rowHandle >= 0 && rowHandle < rows.Count ? rows[rowHandle] : null;
        }

        internal static PropertyDescriptor Field(object row, string fieldName) => TypeDescriptor.GetProperties(row)[fieldName];

        // Typed text becomes the field's type; a number may carry the currency symbol and group separators.
        internal void SetValue(int rowHandle, GridColumn column, object value)
        {
            var row = GetRow(rowHandle);
            var field = row == null ? null : Field(row, column.FieldName);
            if (field == null) return;
            var type = Nullable.GetUnderlyingType(field.PropertyType) ?? field.PropertyType;
            if (value is string text && type != typeof(string) && type != typeof(object))
            {
                if (text.Trim() == "") value = null;
                else if (Type.GetTypeCode(type) >= TypeCode.SByte && Type.GetTypeCode(type) <= TypeCode.Decimal)
                    value = Convert.ChangeType(double.Parse(text, NumberStyles.Any, CultureInfo.CurrentCulture), type);
                else value = Convert.ChangeType(text, type, CultureInfo.CurrentCulture);
            }
            field.SetValue(row, value ?? DBNull.Value);
        }

        public void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            SetValue(rowHandle, column, value);
            OnCellValueChanged();
        }

        /// <summary>Only one row is selected at a time, the focused one: it is deleted.</summary>
        public void DeleteSelectedRows()
        {
            int handle = FocusedRowHandle;
            if (handle >= 0) GridControl.List.RemoveAt(handle);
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
