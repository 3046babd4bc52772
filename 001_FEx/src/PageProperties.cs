using System;
using System.Windows.Forms;

namespace FEx
{
	/// <summary>
	/// Edits the properties of one object (the company, a customer) in a PropertyGrid. Save
	/// stores them; a change left unsaved is dropped by Reload.
	/// </summary>
	public class PageProperties : UserControl, ITreePageController
	{
		private readonly Func<bool> save;
		private readonly Action reload;
		private bool modified;

		public readonly PropertyGrid Grid = new PropertyGrid();
		public object Item { get; private set; }

		public PageProperties(object item, Func<bool> save, Action reload)
		{
			this.Item = item;
			this.save = save;
			this.reload = reload;
			this.Grid.Dock = DockStyle.Fill;
			this.Grid.SelectedObject = item;
			this.Grid.PropertyValueChanged += (s, e) => this.SetModified(true);
			this.Controls.Add(this.Grid);
		}

		private void SetModified(bool value)
		{
			this.modified = value;
			Mainframe.MainWindow.EnableSave(value);
		}

		public bool CanClose()
		{
			if (!this.modified) { return true; }
			DialogResult res = MessageBox.Show("Salvare le modifiche ?", "Salva", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
			if (res == DialogResult.Cancel) { return false; }
			if (res == DialogResult.Yes) { return this.MainSave(); }
			this.reload();
			return true;
		}

		public bool MainSave()
		{
			if (!this.save()) { return false; }
			this.SetModified(false);
			return true;
		}
	}
}
