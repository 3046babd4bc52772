// Stands in for DevExpress: the editors, written over TextBox and Label.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevExpress.Utils.Win;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Popup;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraEditors
{
    public class LabelControl : Label
    {
        public LabelControl() { AutoSize = true; }

        LabelAutoSizeMode autoSizeMode;
        /// <summary>Vertical (and None) keep the designer's width, and the text wraps in it.</summary>
        public LabelAutoSizeMode AutoSizeMode
        {
            get => autoSizeMode;
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; }
        }
    }

    /// <summary>
    /// A text box whose EditValue is the value it edits: setting it shows its display text, typing sets it to
    /// what is typed. EditValueChanged follows every change of EditValue, TextChanged every change of Text.
    /// </summary>
    public class TextEdit : TextBox
    {
        internal readonly RepositoryItemTextEdit Item;
        object editValue;
        bool showing;

        public TextEdit() : this(new RepositoryItemTextEdit()) { }
        internal TextEdit(RepositoryItemTextEdit item)
        {
            Item = item;
            item.Owner = this;
        }

        public RepositoryItemTextEdit Properties => Item;
        public event EventHandler EditValueChanged;

        public object EditValue
        {
            get => editValue;
            set
            {
                showing = true;
                try { Text = DisplayText(value); }
                finally { showing = false; }
                Change(value);
            }
        }

        internal virtual void Init()
        {
            if (Item.MaxLength > 0) MaxLength = Item.MaxLength;
        }

        protected virtual string DisplayText(object value) => Convert.ToString(value);
        protected virtual object ParseText(string text) => text;
        protected virtual bool ParsesWhileTyping => true;

        protected void Change(object value)
        {
            if (Equals(value, editValue)) return;
            editValue = value;
            EditValueChanged?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (!showing && ParsesWhileTyping) Change(ParseText(Text));
            base.OnTextChanged(e);
        }

        // A value that is not taken while typing is taken when the editor is left.
        protected override void OnValidated(EventArgs e)
        {
            base.OnValidated(e);
            if (!ParsesWhileTyping) EditValue = ParseText(Text);
        }
    }

    /// <summary>A text edit with its Properties.Buttons at its right; a Combo button opens the drop-down.</summary>
    public class ButtonEdit : TextEdit
    {
        public ButtonEdit() : this(new RepositoryItemButtonEdit()) { }
        internal ButtonEdit(RepositoryItemButtonEdit item) : base(item) { }

        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)Item;

        public event ButtonPressedEventHandler ButtonClick
        {
            add => Properties.ButtonClick += value;
            remove => Properties.ButtonClick -= value;
        }

        internal override void Init()
        {
            base.Init();
            foreach (var b in Properties.Buttons)
            {
                // A Label, as Mono draws no text on a button as low as a text box.
                var button = new Label { Text = b.Label, Dock = DockStyle.Right, Width = 18, BorderStyle = BorderStyle.FixedSingle, TextAlign = ContentAlignment.MiddleCenter, Cursor = Cursors.Default };
                button.Click += (s, e) => PerformClick(b);
                Controls.Add(button);
            }
        }

        public void PerformClick(EditorButton button)
        {
            if (button.Kind == ButtonPredefines.Combo) ShowPopup();
            Properties.RaiseButtonClick(this, button);
        }

        public virtual void ShowPopup() { }

        // Shows a drop-down window under the editor; it hides when it loses the focus.
        internal void Drop(Form popup)
        {
            if (popup.FormBorderStyle != FormBorderStyle.None)
            {
                popup.FormBorderStyle = FormBorderStyle.None;
                popup.StartPosition = FormStartPosition.Manual;
                popup.ShowInTaskbar = false;
                popup.Deactivate += (s, e) => popup.Hide();
            }
            popup.Owner = FindForm();
            popup.Location = PointToScreen(new Point(0, Height));
            popup.Show();
        }
    }

    /// <summary>Edits a date: EditValue is a DateTime or null, which shows empty. The Combo button drops a calendar.</summary>
    public class DateEdit : ButtonEdit
    {
        public DateEdit() : base(new RepositoryItemDateEdit()) { }

        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)Item;

        protected override string DisplayText(object value) => value is DateTime d ? d.ToShortDateString() : "";
        protected override object ParseText(string text) => DateTime.TryParse(text, out var d) ? (object)d : null;
        protected override bool ParsesWhileTyping => false;

        MonthCalendar calendar;
        Form calendarWindow;

        public override void ShowPopup()
        {
            if (calendarWindow == null)
            {
                calendar = new MonthCalendar { MaxSelectionCount = 1 };
                calendarWindow = new Form { ClientSize = calendar.Size };
                calendarWindow.Controls.Add(calendar);
                calendar.DateSelected += (s, e) => { EditValue = e.Start; calendarWindow.Hide(); };
            }
            if (EditValue is DateTime d) calendar.SetDate(d);
            Drop(calendarWindow);
        }
    }

    /// <summary>
    /// Picks a row of Properties.DataSource: EditValue is the row's ValueMember, the text its DisplayMember,
    /// or NullText when no row has that value. The Combo button drops a grid with the columns of Properties.View.
    /// </summary>
    public class GridLookUpEdit : ButtonEdit, IPopupControl
    {
        public GridLookUpEdit() : base(new RepositoryItemGridLookUpEdit())
        {
            ReadOnly = true;
            BackColor = SystemColors.Window;
        }

        public new RepositoryItemGridLookUpEdit Properties => (RepositoryItemGridLookUpEdit)Item;
        public Form PopupWindow { get; private set; }
        public event EventHandler Popup;

        static object Field(object row, string member) => row == null ? null : TypeDescriptor.GetProperties(row)[member]?.GetValue(row);

        object FindRow(object value, string member)
        {
            if (value == null || value is DBNull || !(ListBindingHelper.GetList(Properties.DataSource) is IList rows)) return null;
            string key = Convert.ToString(value, CultureInfo.InvariantCulture);
            foreach (var row in rows)
                if (Convert.ToString(Field(row, member), CultureInfo.InvariantCulture) == key) return row;
            return null;
        }

        protected override string DisplayText(object value)
        {
            var row = FindRow(value, Properties.ValueMember);
            return row == null ? Properties.NullText : Convert.ToString(Field(row, Properties.DisplayMember));
        }

        protected override object ParseText(string text) => Field(FindRow(text, Properties.DisplayMember), Properties.ValueMember);

        // A click on a row of the drop-down picks it.
        public override void ShowPopup()
        {
            if (PopupWindow == null)
            {
                var grid = new GridControl { Dock = DockStyle.Fill };
                grid.MainView = Properties.View ?? new GridView();
                grid.MainView.OptionsBehavior.Editable = false;
                grid.Build();
                grid.MainView.RowClick += (s, e) =>
                {
                    EditValue = Field(grid.MainView.GetRow(e.RowHandle), Properties.ValueMember);
                    PopupWindow.Hide();
                };
                PopupWindow = new PopupGridLookUpEditForm { Size = new Size(Width, 200) };
                PopupWindow.Controls.Add(grid);
                grid.DataSource = Properties.DataSource;
            }
            Drop(PopupWindow);
            Popup?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace DevExpress.XtraEditors.Popup
{
    /// <summary>The drop-down window of a GridLookUpEdit.</summary>
    public class PopupGridLookUpEditForm : Form { }
}
