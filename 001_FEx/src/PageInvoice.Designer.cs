namespace FEx
{
	partial class PageInvoice
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject1 = new DevExpress.Utils.SerializableAppearanceObject();
			DevExpress.Utils.SerializableAppearanceObject serializableAppearanceObject2 = new DevExpress.Utils.SerializableAppearanceObject();
			this.label15 = new System.Windows.Forms.Label();
			this.glCliente = new DevExpress.XtraEditors.GridLookUpEdit();
			this.gridLookUpEdit1View = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.gridColumn1 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.gridColumn2 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.labelControl29 = new DevExpress.XtraEditors.LabelControl();
			this.fe_ivacassa = new DevExpress.XtraEditors.TextEdit();
			this.labelControl28 = new DevExpress.XtraEditors.LabelControl();
			this.fe_aliquotacassa = new DevExpress.XtraEditors.TextEdit();
			this.labelControl27 = new DevExpress.XtraEditors.LabelControl();
			this.fe_tipocassa = new DevExpress.XtraEditors.GridLookUpEdit();
			this.gridView11 = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.gridColumn30 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.gridColumn35 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.labelControl26 = new DevExpress.XtraEditors.LabelControl();
			this.fe_aliquotaritenuta = new DevExpress.XtraEditors.TextEdit();
			this.fe_datacontratto = new DevExpress.XtraEditors.DateEdit();
			this.labelControl128 = new DevExpress.XtraEditors.LabelControl();
			this.fe_subject = new DevExpress.XtraEditors.TextEdit();
			this.labelControl25 = new DevExpress.XtraEditors.LabelControl();
			this.fe_SAL = new DevExpress.XtraEditors.TextEdit();
			this.labelControl24 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl23 = new DevExpress.XtraEditors.LabelControl();
			this.fe_natura = new DevExpress.XtraEditors.GridLookUpEdit();
			this.gridView9 = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.gridColumn22 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.gridColumn23 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.labelControl21 = new DevExpress.XtraEditors.LabelControl();
			this.fe_tiporitenuta = new DevExpress.XtraEditors.GridLookUpEdit();
			this.gridView6 = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.gridColumn16 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.gridColumn17 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.labelControl20 = new DevExpress.XtraEditors.LabelControl();
			this.fe_tipodocumento = new DevExpress.XtraEditors.GridLookUpEdit();
			this.gridView5 = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.gridColumn7 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.gridColumn15 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.labelControl19 = new DevExpress.XtraEditors.LabelControl();
			this.fe_causalepagamento = new DevExpress.XtraEditors.GridLookUpEdit();
			this.gridView4 = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.gridColumn3 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.gridColumn6 = new DevExpress.XtraGrid.Columns.GridColumn();
			this.fe_protocolloadm = new DevExpress.XtraEditors.TextEdit();
			this.labelControl18 = new DevExpress.XtraEditors.LabelControl();
			this.fe_CUP = new DevExpress.XtraEditors.TextEdit();
			this.labelControl17 = new DevExpress.XtraEditors.LabelControl();
			this.fe_CIG = new DevExpress.XtraEditors.TextEdit();
			this.labelControl16 = new DevExpress.XtraEditors.LabelControl();
			this.labelContact = new System.Windows.Forms.Label();
			this.gridControl1 = new DevExpress.XtraGrid.GridControl();
			this.gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.colDescription = new DevExpress.XtraGrid.Columns.GridColumn();
			this.colQuantity = new DevExpress.XtraGrid.Columns.GridColumn();
			this.rQuantity = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
			this.colUM = new DevExpress.XtraGrid.Columns.GridColumn();
			this.colPrice = new DevExpress.XtraGrid.Columns.GridColumn();
			this.rCurrency = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
			this.colDiscount = new DevExpress.XtraGrid.Columns.GridColumn();
			this.rPercent = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
			this.colVAT = new DevExpress.XtraGrid.Columns.GridColumn();
			this.repVAT2 = new DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit();
			this.repVat = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
			this.fe_datadoc = new DevExpress.XtraEditors.DateEdit();
			this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
			this.txNote = new DevExpress.XtraEditors.TextEdit();
			this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
			this.fe_scadenza = new DevExpress.XtraEditors.DateEdit();
			this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
			this.fe_numerofattura = new DevExpress.XtraEditors.TextEdit();
			this.labelControl4 = new DevExpress.XtraEditors.LabelControl();
			((System.ComponentModel.ISupportInitialize)(this.glCliente.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridLookUpEdit1View)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_ivacassa.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_aliquotacassa.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_tipocassa.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView11)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_aliquotaritenuta.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datacontratto.Properties.CalendarTimeProperties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datacontratto.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_subject.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_SAL.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_natura.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView9)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_tiporitenuta.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView6)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_tipodocumento.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView5)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_causalepagamento.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView4)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_protocolloadm.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_CUP.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_CIG.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridControl1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.rQuantity)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.rCurrency)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.rPercent)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.repVAT2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.repVat)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datadoc.Properties.CalendarTimeProperties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datadoc.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.txNote.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_scadenza.Properties.CalendarTimeProperties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_scadenza.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_numerofattura.Properties)).BeginInit();
			this.SuspendLayout();
			// 
			// label15
			// 
			this.label15.AutoSize = true;
			this.label15.Location = new System.Drawing.Point(8, 14);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(39, 13);
			this.label15.TabIndex = 31;
			this.label15.Text = "Cliente";
			// 
			// glCliente
			// 
			this.glCliente.Location = new System.Drawing.Point(96, 11);
			this.glCliente.Name = "glCliente";
			this.glCliente.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.glCliente.Properties.DisplayMember = "denominazione";
			this.glCliente.Properties.NullText = "selezionare cliente";
			this.glCliente.Properties.ValueMember = "id";
			this.glCliente.Properties.View = this.gridLookUpEdit1View;
			this.glCliente.Size = new System.Drawing.Size(643, 20);
			this.glCliente.TabIndex = 10;
			this.glCliente.Popup += new System.EventHandler(this.glCliente_Popup);
			this.glCliente.EditValueChanged += new System.EventHandler(this.glCliente_EditValueChanged);
			// 
			// gridLookUpEdit1View
			// 
			this.gridLookUpEdit1View.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.gridColumn1,
				this.gridColumn2});
			this.gridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridLookUpEdit1View.Name = "gridLookUpEdit1View";
			this.gridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridLookUpEdit1View.OptionsView.ShowColumnHeaders = false;
			this.gridLookUpEdit1View.OptionsView.ShowGroupPanel = false;
			this.gridLookUpEdit1View.OptionsView.ShowIndicator = false;
			// 
			// gridColumn1
			// 
			this.gridColumn1.Caption = "gridColumn1";
			this.gridColumn1.FieldName = "denominazione";
			this.gridColumn1.Name = "gridColumn1";
			this.gridColumn1.Visible = true;
			this.gridColumn1.VisibleIndex = 0;
			// 
			// gridColumn2
			// 
			this.gridColumn2.Caption = "gridColumn2";
			this.gridColumn2.FieldName = "ufficio";
			this.gridColumn2.Name = "gridColumn2";
			this.gridColumn2.Visible = true;
			this.gridColumn2.VisibleIndex = 1;
			// 
			// labelControl29
			// 
			this.labelControl29.Location = new System.Drawing.Point(700, 212);
			this.labelControl29.Name = "labelControl29";
			this.labelControl29.Size = new System.Drawing.Size(49, 13);
			this.labelControl29.TabIndex = 378;
			this.labelControl29.Text = "IVA Cassa";
			// 
			// fe_ivacassa
			// 
			this.fe_ivacassa.Location = new System.Drawing.Point(755, 209);
			this.fe_ivacassa.Name = "fe_ivacassa";
			this.fe_ivacassa.Properties.Mask.EditMask = "P";
			this.fe_ivacassa.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.fe_ivacassa.Properties.Mask.UseMaskAsDisplayFormat = true;
			this.fe_ivacassa.Properties.NullValuePromptShowForEmptyValue = true;
			this.fe_ivacassa.Size = new System.Drawing.Size(48, 20);
			this.fe_ivacassa.TabIndex = 156;
			// 
			// labelControl28
			// 
			this.labelControl28.Location = new System.Drawing.Point(626, 212);
			this.labelControl28.Name = "labelControl28";
			this.labelControl28.Size = new System.Drawing.Size(11, 13);
			this.labelControl28.TabIndex = 377;
			this.labelControl28.Text = "%";
			// 
			// fe_aliquotacassa
			// 
			this.fe_aliquotacassa.Location = new System.Drawing.Point(643, 209);
			this.fe_aliquotacassa.Name = "fe_aliquotacassa";
			this.fe_aliquotacassa.Properties.Mask.EditMask = "P";
			this.fe_aliquotacassa.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.fe_aliquotacassa.Properties.Mask.UseMaskAsDisplayFormat = true;
			this.fe_aliquotacassa.Properties.NullValuePromptShowForEmptyValue = true;
			this.fe_aliquotacassa.Size = new System.Drawing.Size(48, 20);
			this.fe_aliquotacassa.TabIndex = 153;
			// 
			// labelControl27
			// 
			this.labelControl27.Location = new System.Drawing.Point(272, 212);
			this.labelControl27.Name = "labelControl27";
			this.labelControl27.Size = new System.Drawing.Size(50, 13);
			this.labelControl27.TabIndex = 376;
			this.labelControl27.Text = "Tipo cassa";
			// 
			// fe_tipocassa
			// 
			this.fe_tipocassa.Location = new System.Drawing.Point(338, 209);
			this.fe_tipocassa.Name = "fe_tipocassa";
			this.fe_tipocassa.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo),
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)});
			this.fe_tipocassa.Properties.DisplayMember = "description";
			this.fe_tipocassa.Properties.NullText = "(selezionare cassa previdenziale)";
			this.fe_tipocassa.Properties.ValueMember = "code";
			this.fe_tipocassa.Properties.View = this.gridView11;
			this.fe_tipocassa.Size = new System.Drawing.Size(282, 20);
			this.fe_tipocassa.TabIndex = 150;
			this.fe_tipocassa.Popup += new System.EventHandler(this.fe_tipocassa_Popup);
			this.fe_tipocassa.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.fe_tipocassa_ButtonClick);
			// 
			// gridView11
			// 
			this.gridView11.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.gridColumn30,
				this.gridColumn35});
			this.gridView11.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridView11.Name = "gridView11";
			this.gridView11.OptionsFind.ShowCloseButton = false;
			this.gridView11.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridView11.OptionsView.ShowColumnHeaders = false;
			this.gridView11.OptionsView.ShowGroupPanel = false;
			this.gridView11.OptionsView.ShowIndicator = false;
			// 
			// gridColumn30
			// 
			this.gridColumn30.Caption = "gridColumn1";
			this.gridColumn30.FieldName = "code";
			this.gridColumn30.Name = "gridColumn30";
			this.gridColumn30.OptionsColumn.FixedWidth = true;
			this.gridColumn30.Visible = true;
			this.gridColumn30.VisibleIndex = 0;
			this.gridColumn30.Width = 80;
			// 
			// gridColumn35
			// 
			this.gridColumn35.Caption = "gridColumn2";
			this.gridColumn35.FieldName = "description";
			this.gridColumn35.Name = "gridColumn35";
			this.gridColumn35.Visible = true;
			this.gridColumn35.VisibleIndex = 1;
			this.gridColumn35.Width = 304;
			// 
			// labelControl26
			// 
			this.labelControl26.Location = new System.Drawing.Point(626, 238);
			this.labelControl26.Name = "labelControl26";
			this.labelControl26.Size = new System.Drawing.Size(11, 13);
			this.labelControl26.TabIndex = 375;
			this.labelControl26.Text = "%";
			// 
			// fe_aliquotaritenuta
			// 
			this.fe_aliquotaritenuta.Location = new System.Drawing.Point(643, 235);
			this.fe_aliquotaritenuta.Name = "fe_aliquotaritenuta";
			this.fe_aliquotaritenuta.Properties.Mask.EditMask = "P";
			this.fe_aliquotaritenuta.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.fe_aliquotaritenuta.Properties.Mask.UseMaskAsDisplayFormat = true;
			this.fe_aliquotaritenuta.Properties.NullValuePromptShowForEmptyValue = true;
			this.fe_aliquotaritenuta.Size = new System.Drawing.Size(48, 20);
			this.fe_aliquotaritenuta.TabIndex = 165;
			// 
			// fe_datacontratto
			// 
			this.fe_datacontratto.EditValue = null;
			this.fe_datacontratto.Location = new System.Drawing.Point(575, 95);
			this.fe_datacontratto.Name = "fe_datacontratto";
			this.fe_datacontratto.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo),
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)});
			this.fe_datacontratto.Properties.CalendarTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_datacontratto.Size = new System.Drawing.Size(164, 20);
			this.fe_datacontratto.TabIndex = 70;
			this.fe_datacontratto.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.fe_datacontratto_ButtonClick);
			// 
			// labelControl128
			// 
			this.labelControl128.Location = new System.Drawing.Point(490, 98);
			this.labelControl128.Name = "labelControl128";
			this.labelControl128.Size = new System.Drawing.Size(71, 13);
			this.labelControl128.TabIndex = 374;
			this.labelControl128.Text = "Data contratto";
			// 
			// fe_subject
			// 
			this.fe_subject.Location = new System.Drawing.Point(96, 37);
			this.fe_subject.Name = "fe_subject";
			this.fe_subject.Properties.MaxLength = 240;
			this.fe_subject.Size = new System.Drawing.Size(643, 20);
			this.fe_subject.TabIndex = 20;
			// 
			// labelControl25
			// 
			this.labelControl25.Location = new System.Drawing.Point(11, 40);
			this.labelControl25.Name = "labelControl25";
			this.labelControl25.Size = new System.Drawing.Size(40, 13);
			this.labelControl25.TabIndex = 373;
			this.labelControl25.Text = "Oggetto";
			// 
			// fe_SAL
			// 
			this.fe_SAL.Location = new System.Drawing.Point(363, 95);
			this.fe_SAL.Name = "fe_SAL";
			this.fe_SAL.Properties.MaxLength = 240;
			this.fe_SAL.Size = new System.Drawing.Size(96, 20);
			this.fe_SAL.TabIndex = 60;
			// 
			// labelControl24
			// 
			this.labelControl24.Location = new System.Drawing.Point(339, 98);
			this.labelControl24.Name = "labelControl24";
			this.labelControl24.Size = new System.Drawing.Size(18, 13);
			this.labelControl24.TabIndex = 372;
			this.labelControl24.Text = "SAL";
			// 
			// labelControl23
			// 
			this.labelControl23.Location = new System.Drawing.Point(11, 264);
			this.labelControl23.Name = "labelControl23";
			this.labelControl23.Size = new System.Drawing.Size(33, 13);
			this.labelControl23.TabIndex = 371;
			this.labelControl23.Text = "Natura";
			// 
			// fe_natura
			// 
			this.fe_natura.Location = new System.Drawing.Point(96, 261);
			this.fe_natura.Name = "fe_natura";
			this.fe_natura.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo),
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)});
			this.fe_natura.Properties.DisplayMember = "description";
			this.fe_natura.Properties.NullText = "(selezionare natura)";
			this.fe_natura.Properties.ValueMember = "code";
			this.fe_natura.Properties.View = this.gridView9;
			this.fe_natura.Size = new System.Drawing.Size(164, 20);
			this.fe_natura.TabIndex = 130;
			this.fe_natura.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.fe_natura_ButtonClick);
			// 
			// gridView9
			// 
			this.gridView9.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.gridColumn22,
				this.gridColumn23});
			this.gridView9.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridView9.Name = "gridView9";
			this.gridView9.OptionsFind.ShowCloseButton = false;
			this.gridView9.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridView9.OptionsView.ShowColumnHeaders = false;
			this.gridView9.OptionsView.ShowGroupPanel = false;
			this.gridView9.OptionsView.ShowIndicator = false;
			// 
			// gridColumn22
			// 
			this.gridColumn22.Caption = "gridColumn1";
			this.gridColumn22.FieldName = "code";
			this.gridColumn22.Name = "gridColumn22";
			this.gridColumn22.OptionsColumn.FixedWidth = true;
			this.gridColumn22.Visible = true;
			this.gridColumn22.VisibleIndex = 0;
			this.gridColumn22.Width = 80;
			// 
			// gridColumn23
			// 
			this.gridColumn23.Caption = "gridColumn2";
			this.gridColumn23.FieldName = "description";
			this.gridColumn23.Name = "gridColumn23";
			this.gridColumn23.Visible = true;
			this.gridColumn23.VisibleIndex = 1;
			this.gridColumn23.Width = 304;
			// 
			// labelControl21
			// 
			this.labelControl21.Location = new System.Drawing.Point(272, 238);
			this.labelControl21.Name = "labelControl21";
			this.labelControl21.Size = new System.Drawing.Size(41, 13);
			this.labelControl21.TabIndex = 370;
			this.labelControl21.Text = "Ritenuta";
			// 
			// fe_tiporitenuta
			// 
			this.fe_tiporitenuta.Location = new System.Drawing.Point(338, 235);
			this.fe_tiporitenuta.Name = "fe_tiporitenuta";
			this.fe_tiporitenuta.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo),
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)});
			this.fe_tiporitenuta.Properties.DisplayMember = "description";
			this.fe_tiporitenuta.Properties.NullText = "(selezionare tipo ritenuta)";
			this.fe_tiporitenuta.Properties.ValueMember = "code";
			this.fe_tiporitenuta.Properties.View = this.gridView6;
			this.fe_tiporitenuta.Size = new System.Drawing.Size(282, 20);
			this.fe_tiporitenuta.TabIndex = 160;
			this.fe_tiporitenuta.Popup += new System.EventHandler(this.fe_tiporitenuta_Popup);
			this.fe_tiporitenuta.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.fe_tiporitenuta_ButtonClick);
			// 
			// gridView6
			// 
			this.gridView6.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.gridColumn16,
				this.gridColumn17});
			this.gridView6.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridView6.Name = "gridView6";
			this.gridView6.OptionsFind.ShowCloseButton = false;
			this.gridView6.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridView6.OptionsView.ShowColumnHeaders = false;
			this.gridView6.OptionsView.ShowGroupPanel = false;
			this.gridView6.OptionsView.ShowIndicator = false;
			// 
			// gridColumn16
			// 
			this.gridColumn16.Caption = "gridColumn1";
			this.gridColumn16.FieldName = "code";
			this.gridColumn16.Name = "gridColumn16";
			this.gridColumn16.OptionsColumn.FixedWidth = true;
			this.gridColumn16.Visible = true;
			this.gridColumn16.VisibleIndex = 0;
			this.gridColumn16.Width = 80;
			// 
			// gridColumn17
			// 
			this.gridColumn17.Caption = "gridColumn2";
			this.gridColumn17.FieldName = "description";
			this.gridColumn17.Name = "gridColumn17";
			this.gridColumn17.Visible = true;
			this.gridColumn17.VisibleIndex = 1;
			this.gridColumn17.Width = 304;
			// 
			// labelControl20
			// 
			this.labelControl20.Location = new System.Drawing.Point(9, 238);
			this.labelControl20.Name = "labelControl20";
			this.labelControl20.Size = new System.Drawing.Size(54, 13);
			this.labelControl20.TabIndex = 369;
			this.labelControl20.Text = "Documento";
			// 
			// fe_tipodocumento
			// 
			this.fe_tipodocumento.Location = new System.Drawing.Point(96, 235);
			this.fe_tipodocumento.Name = "fe_tipodocumento";
			this.fe_tipodocumento.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_tipodocumento.Properties.DisplayMember = "description";
			this.fe_tipodocumento.Properties.NullText = "(tipo documento)";
			this.fe_tipodocumento.Properties.ValueMember = "code";
			this.fe_tipodocumento.Properties.View = this.gridView5;
			this.fe_tipodocumento.Size = new System.Drawing.Size(164, 20);
			this.fe_tipodocumento.TabIndex = 120;
			// 
			// gridView5
			// 
			this.gridView5.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.gridColumn7,
				this.gridColumn15});
			this.gridView5.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridView5.Name = "gridView5";
			this.gridView5.OptionsFind.ShowClearButton = false;
			this.gridView5.OptionsFind.ShowCloseButton = false;
			this.gridView5.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridView5.OptionsView.ShowColumnHeaders = false;
			this.gridView5.OptionsView.ShowGroupPanel = false;
			this.gridView5.OptionsView.ShowIndicator = false;
			// 
			// gridColumn7
			// 
			this.gridColumn7.Caption = "gridColumn1";
			this.gridColumn7.FieldName = "code";
			this.gridColumn7.Name = "gridColumn7";
			this.gridColumn7.OptionsColumn.FixedWidth = true;
			this.gridColumn7.Visible = true;
			this.gridColumn7.VisibleIndex = 0;
			this.gridColumn7.Width = 80;
			// 
			// gridColumn15
			// 
			this.gridColumn15.Caption = "gridColumn2";
			this.gridColumn15.FieldName = "description";
			this.gridColumn15.Name = "gridColumn15";
			this.gridColumn15.Visible = true;
			this.gridColumn15.VisibleIndex = 1;
			this.gridColumn15.Width = 304;
			// 
			// labelControl19
			// 
			this.labelControl19.Location = new System.Drawing.Point(9, 212);
			this.labelControl19.Name = "labelControl19";
			this.labelControl19.Size = new System.Drawing.Size(54, 13);
			this.labelControl19.TabIndex = 368;
			this.labelControl19.Text = "Pagamento";
			// 
			// fe_causalepagamento
			// 
			this.fe_causalepagamento.Location = new System.Drawing.Point(96, 209);
			this.fe_causalepagamento.Name = "fe_causalepagamento";
			this.fe_causalepagamento.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_causalepagamento.Properties.DisplayMember = "description";
			this.fe_causalepagamento.Properties.NullText = "(condizioni pagamento)";
			this.fe_causalepagamento.Properties.ValueMember = "code";
			this.fe_causalepagamento.Properties.View = this.gridView4;
			this.fe_causalepagamento.Size = new System.Drawing.Size(164, 20);
			this.fe_causalepagamento.TabIndex = 110;
			// 
			// gridView4
			// 
			this.gridView4.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.gridColumn3,
				this.gridColumn6});
			this.gridView4.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
			this.gridView4.Name = "gridView4";
			this.gridView4.OptionsFind.ShowClearButton = false;
			this.gridView4.OptionsFind.ShowCloseButton = false;
			this.gridView4.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.gridView4.OptionsView.ShowColumnHeaders = false;
			this.gridView4.OptionsView.ShowGroupPanel = false;
			this.gridView4.OptionsView.ShowIndicator = false;
			// 
			// gridColumn3
			// 
			this.gridColumn3.Caption = "gridColumn1";
			this.gridColumn3.FieldName = "code";
			this.gridColumn3.Name = "gridColumn3";
			this.gridColumn3.OptionsColumn.FixedWidth = true;
			this.gridColumn3.Visible = true;
			this.gridColumn3.VisibleIndex = 0;
			this.gridColumn3.Width = 80;
			// 
			// gridColumn6
			// 
			this.gridColumn6.Caption = "gridColumn2";
			this.gridColumn6.FieldName = "description";
			this.gridColumn6.Name = "gridColumn6";
			this.gridColumn6.Visible = true;
			this.gridColumn6.VisibleIndex = 1;
			this.gridColumn6.Width = 304;
			// 
			// fe_protocolloadm
			// 
			this.fe_protocolloadm.Location = new System.Drawing.Point(96, 63);
			this.fe_protocolloadm.Name = "fe_protocolloadm";
			this.fe_protocolloadm.Properties.MaxLength = 20;
			this.fe_protocolloadm.Size = new System.Drawing.Size(643, 20);
			this.fe_protocolloadm.TabIndex = 30;
			// 
			// labelControl18
			// 
			this.labelControl18.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl18.Location = new System.Drawing.Point(11, 63);
			this.labelControl18.Name = "labelControl18";
			this.labelControl18.Size = new System.Drawing.Size(81, 26);
			this.labelControl18.TabIndex = 367;
			this.labelControl18.Text = "Protocollo amministrazione";
			// 
			// fe_CUP
			// 
			this.fe_CUP.Location = new System.Drawing.Point(229, 95);
			this.fe_CUP.Name = "fe_CUP";
			this.fe_CUP.Properties.MaxLength = 240;
			this.fe_CUP.Size = new System.Drawing.Size(96, 20);
			this.fe_CUP.TabIndex = 50;
			// 
			// labelControl17
			// 
			this.labelControl17.Location = new System.Drawing.Point(203, 98);
			this.labelControl17.Name = "labelControl17";
			this.labelControl17.Size = new System.Drawing.Size(20, 13);
			this.labelControl17.TabIndex = 366;
			this.labelControl17.Text = "CUP";
			// 
			// fe_CIG
			// 
			this.fe_CIG.Location = new System.Drawing.Point(96, 95);
			this.fe_CIG.Name = "fe_CIG";
			this.fe_CIG.Properties.MaxLength = 240;
			this.fe_CIG.Size = new System.Drawing.Size(92, 20);
			this.fe_CIG.TabIndex = 40;
			// 
			// labelControl16
			// 
			this.labelControl16.Location = new System.Drawing.Point(11, 98);
			this.labelControl16.Name = "labelControl16";
			this.labelControl16.Size = new System.Drawing.Size(18, 13);
			this.labelControl16.TabIndex = 365;
			this.labelControl16.Text = "CIG";
			// 
			// labelContact
			// 
			this.labelContact.AutoSize = true;
			this.labelContact.Location = new System.Drawing.Point(774, 14);
			this.labelContact.Name = "labelContact";
			this.labelContact.Size = new System.Drawing.Size(17, 13);
			this.labelContact.TabIndex = 393;
			this.labelContact.Text = "xx";
			// 
			// gridControl1
			// 
			this.gridControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.gridControl1.Location = new System.Drawing.Point(7, 313);
			this.gridControl1.MainView = this.gridView1;
			this.gridControl1.Name = "gridControl1";
			this.gridControl1.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
				this.rCurrency,
				this.rPercent,
				this.rQuantity,
				this.repVat,
				this.repVAT2});
			this.gridControl1.Size = new System.Drawing.Size(1175, 351);
			this.gridControl1.TabIndex = 180;
			this.gridControl1.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
				this.gridView1});
			this.gridControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.gridControl1_KeyDown);
			// 
			// gridView1
			// 
			this.gridView1.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
				this.colDescription,
				this.colQuantity,
				this.colUM,
				this.colPrice,
				this.colDiscount,
				this.colVAT});
			this.gridView1.GridControl = this.gridControl1;
			this.gridView1.Name = "gridView1";
			this.gridView1.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom;
			this.gridView1.OptionsView.ShowGroupPanel = false;
			this.gridView1.OptionsView.ShowIndicator = false;
			this.gridView1.InitNewRow += new DevExpress.XtraGrid.Views.Grid.InitNewRowEventHandler(this.gridView1_InitNewRow);
			// 
			// colDescription
			// 
			this.colDescription.Caption = "Descrizione";
			this.colDescription.FieldName = "description";
			this.colDescription.Name = "colDescription";
			this.colDescription.Visible = true;
			this.colDescription.VisibleIndex = 0;
			this.colDescription.Width = 778;
			// 
			// colQuantity
			// 
			this.colQuantity.Caption = "Quantità";
			this.colQuantity.ColumnEdit = this.rQuantity;
			this.colQuantity.FieldName = "quantity";
			this.colQuantity.Name = "colQuantity";
			this.colQuantity.OptionsColumn.FixedWidth = true;
			this.colQuantity.Visible = true;
			this.colQuantity.VisibleIndex = 1;
			this.colQuantity.Width = 80;
			// 
			// rQuantity
			// 
			this.rQuantity.AutoHeight = false;
			this.rQuantity.Mask.EditMask = "n2";
			this.rQuantity.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.rQuantity.Mask.UseMaskAsDisplayFormat = true;
			this.rQuantity.Name = "rQuantity";
			// 
			// colUM
			// 
			this.colUM.Caption = "UM";
			this.colUM.FieldName = "um";
			this.colUM.Name = "colUM";
			this.colUM.OptionsColumn.FixedWidth = true;
			this.colUM.Visible = true;
			this.colUM.VisibleIndex = 2;
			this.colUM.Width = 80;
			// 
			// colPrice
			// 
			this.colPrice.Caption = "Prezzo";
			this.colPrice.ColumnEdit = this.rCurrency;
			this.colPrice.DisplayFormat.FormatString = "c";
			this.colPrice.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
			this.colPrice.FieldName = "price";
			this.colPrice.Name = "colPrice";
			this.colPrice.OptionsColumn.FixedWidth = true;
			this.colPrice.Visible = true;
			this.colPrice.VisibleIndex = 3;
			this.colPrice.Width = 80;
			// 
			// rCurrency
			// 
			this.rCurrency.AutoHeight = false;
			this.rCurrency.Mask.EditMask = "c2";
			this.rCurrency.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.rCurrency.Mask.UseMaskAsDisplayFormat = true;
			this.rCurrency.Name = "rCurrency";
			// 
			// colDiscount
			// 
			this.colDiscount.Caption = "Sconto";
			this.colDiscount.ColumnEdit = this.rPercent;
			this.colDiscount.FieldName = "discount";
			this.colDiscount.Name = "colDiscount";
			this.colDiscount.OptionsColumn.FixedWidth = true;
			this.colDiscount.Visible = true;
			this.colDiscount.VisibleIndex = 4;
			this.colDiscount.Width = 80;
			// 
			// rPercent
			// 
			this.rPercent.AutoHeight = false;
			this.rPercent.Mask.EditMask = "P";
			this.rPercent.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.rPercent.Mask.UseMaskAsDisplayFormat = true;
			this.rPercent.Name = "rPercent";
			// 
			// colVAT
			// 
			this.colVAT.Caption = "IVA";
			this.colVAT.ColumnEdit = this.repVAT2;
			this.colVAT.FieldName = "vat";
			this.colVAT.Name = "colVAT";
			this.colVAT.OptionsColumn.FixedWidth = true;
			this.colVAT.Visible = true;
			this.colVAT.VisibleIndex = 5;
			this.colVAT.Width = 140;
			// 
			// repVAT2
			// 
			this.repVAT2.AutoHeight = false;
			this.repVAT2.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Plus, "", -1, true, true, false, DevExpress.XtraEditors.ImageLocation.MiddleCenter, (System.Drawing.Image)null, new DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject1, "Inserisci riga sopra", (object)null, (DevExpress.Utils.SuperToolTip)null, true),
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, true, true, false, DevExpress.XtraEditors.ImageLocation.MiddleCenter, (System.Drawing.Image)null, new DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject2, "Elimina riga", (object)null, (DevExpress.Utils.SuperToolTip)null, true)});
			this.repVAT2.Mask.EditMask = "P";
			this.repVAT2.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.repVAT2.Mask.UseMaskAsDisplayFormat = true;
			this.repVAT2.Name = "repVAT2";
			this.repVAT2.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.repVAT2_ButtonClick);
			// 
			// repVat
			// 
			this.repVat.AutoHeight = false;
			this.repVat.Mask.EditMask = "P";
			this.repVat.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
			this.repVat.Mask.UseMaskAsDisplayFormat = true;
			this.repVat.Name = "repVat";
			// 
			// fe_datadoc
			// 
			this.fe_datadoc.EditValue = null;
			this.fe_datadoc.Location = new System.Drawing.Point(304, 142);
			this.fe_datadoc.Name = "fe_datadoc";
			this.fe_datadoc.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_datadoc.Properties.CalendarTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_datadoc.Size = new System.Drawing.Size(164, 20);
			this.fe_datadoc.TabIndex = 90;
			this.fe_datadoc.EditValueChanged += new System.EventHandler(this.fe_datadoc_EditValueChanged);
			// 
			// labelControl1
			// 
			this.labelControl1.Location = new System.Drawing.Point(238, 145);
			this.labelControl1.Name = "labelControl1";
			this.labelControl1.Size = new System.Drawing.Size(60, 13);
			this.labelControl1.TabIndex = 395;
			this.labelControl1.Text = "Data fattura";
			// 
			// txNote
			// 
			this.txNote.Location = new System.Drawing.Point(96, 287);
			this.txNote.Name = "txNote";
			this.txNote.Properties.MaxLength = 240;
			this.txNote.Size = new System.Drawing.Size(643, 20);
			this.txNote.TabIndex = 170;
			// 
			// labelControl2
			// 
			this.labelControl2.Location = new System.Drawing.Point(11, 290);
			this.labelControl2.Name = "labelControl2";
			this.labelControl2.Size = new System.Drawing.Size(38, 13);
			this.labelControl2.TabIndex = 397;
			this.labelControl2.Text = "Causale";
			// 
			// fe_scadenza
			// 
			this.fe_scadenza.EditValue = null;
			this.fe_scadenza.Location = new System.Drawing.Point(575, 142);
			this.fe_scadenza.Name = "fe_scadenza";
			this.fe_scadenza.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_scadenza.Properties.CalendarTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.fe_scadenza.Size = new System.Drawing.Size(164, 20);
			this.fe_scadenza.TabIndex = 100;
			// 
			// labelControl3
			// 
			this.labelControl3.Location = new System.Drawing.Point(489, 145);
			this.labelControl3.Name = "labelControl3";
			this.labelControl3.Size = new System.Drawing.Size(80, 13);
			this.labelControl3.TabIndex = 399;
			this.labelControl3.Text = "Data pagamento";
			// 
			// fe_numerofattura
			// 
			this.fe_numerofattura.Location = new System.Drawing.Point(96, 142);
			this.fe_numerofattura.Name = "fe_numerofattura";
			this.fe_numerofattura.Properties.MaxLength = 240;
			this.fe_numerofattura.Size = new System.Drawing.Size(136, 20);
			this.fe_numerofattura.TabIndex = 80;
			// 
			// labelControl4
			// 
			this.labelControl4.Location = new System.Drawing.Point(29, 145);
			this.labelControl4.Name = "labelControl4";
			this.labelControl4.Size = new System.Drawing.Size(50, 13);
			this.labelControl4.TabIndex = 401;
			this.labelControl4.Text = "Fattura N.";
			// 
			// PageInvoice
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.fe_numerofattura);
			this.Controls.Add(this.labelControl4);
			this.Controls.Add(this.fe_scadenza);
			this.Controls.Add(this.labelControl3);
			this.Controls.Add(this.txNote);
			this.Controls.Add(this.labelControl2);
			this.Controls.Add(this.fe_datadoc);
			this.Controls.Add(this.labelControl1);
			this.Controls.Add(this.gridControl1);
			this.Controls.Add(this.labelContact);
			this.Controls.Add(this.labelControl29);
			this.Controls.Add(this.fe_ivacassa);
			this.Controls.Add(this.labelControl28);
			this.Controls.Add(this.fe_aliquotacassa);
			this.Controls.Add(this.labelControl27);
			this.Controls.Add(this.fe_tipocassa);
			this.Controls.Add(this.labelControl26);
			this.Controls.Add(this.fe_aliquotaritenuta);
			this.Controls.Add(this.fe_datacontratto);
			this.Controls.Add(this.labelControl128);
			this.Controls.Add(this.fe_subject);
			this.Controls.Add(this.labelControl25);
			this.Controls.Add(this.fe_SAL);
			this.Controls.Add(this.labelControl24);
			this.Controls.Add(this.labelControl23);
			this.Controls.Add(this.fe_natura);
			this.Controls.Add(this.labelControl21);
			this.Controls.Add(this.fe_tiporitenuta);
			this.Controls.Add(this.labelControl20);
			this.Controls.Add(this.fe_tipodocumento);
			this.Controls.Add(this.labelControl19);
			this.Controls.Add(this.fe_causalepagamento);
			this.Controls.Add(this.fe_protocolloadm);
			this.Controls.Add(this.labelControl18);
			this.Controls.Add(this.fe_CUP);
			this.Controls.Add(this.labelControl17);
			this.Controls.Add(this.fe_CIG);
			this.Controls.Add(this.labelControl16);
			this.Controls.Add(this.label15);
			this.Controls.Add(this.glCliente);
			this.Name = "PageInvoice";
			this.Size = new System.Drawing.Size(1185, 667);
			((System.ComponentModel.ISupportInitialize)(this.glCliente.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridLookUpEdit1View)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_ivacassa.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_aliquotacassa.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_tipocassa.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView11)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_aliquotaritenuta.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datacontratto.Properties.CalendarTimeProperties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datacontratto.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_subject.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_SAL.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_natura.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView9)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_tiporitenuta.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView6)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_tipodocumento.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView5)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_causalepagamento.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_protocolloadm.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_CUP.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_CIG.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridControl1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridView1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.rQuantity)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.rCurrency)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.rPercent)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.repVAT2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.repVat)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datadoc.Properties.CalendarTimeProperties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_datadoc.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.txNote.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_scadenza.Properties.CalendarTimeProperties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_scadenza.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fe_numerofattura.Properties)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private System.Windows.Forms.Label label15;
		private DevExpress.XtraEditors.GridLookUpEdit glCliente;
		private DevExpress.XtraGrid.Views.Grid.GridView gridLookUpEdit1View;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn1;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn2;
		private DevExpress.XtraEditors.LabelControl labelControl29;
		private DevExpress.XtraEditors.TextEdit fe_ivacassa;
		private DevExpress.XtraEditors.LabelControl labelControl28;
		private DevExpress.XtraEditors.TextEdit fe_aliquotacassa;
		private DevExpress.XtraEditors.LabelControl labelControl27;
		private DevExpress.XtraEditors.GridLookUpEdit fe_tipocassa;
		private DevExpress.XtraGrid.Views.Grid.GridView gridView11;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn30;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn35;
		private DevExpress.XtraEditors.LabelControl labelControl26;
		private DevExpress.XtraEditors.TextEdit fe_aliquotaritenuta;
		private DevExpress.XtraEditors.DateEdit fe_datacontratto;
		private DevExpress.XtraEditors.LabelControl labelControl128;
		private DevExpress.XtraEditors.TextEdit fe_subject;
		private DevExpress.XtraEditors.LabelControl labelControl25;
		private DevExpress.XtraEditors.TextEdit fe_SAL;
		private DevExpress.XtraEditors.LabelControl labelControl24;
		private DevExpress.XtraEditors.LabelControl labelControl23;
		private DevExpress.XtraEditors.GridLookUpEdit fe_natura;
		private DevExpress.XtraGrid.Views.Grid.GridView gridView9;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn22;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn23;
		private DevExpress.XtraEditors.LabelControl labelControl21;
		private DevExpress.XtraEditors.GridLookUpEdit fe_tiporitenuta;
		private DevExpress.XtraGrid.Views.Grid.GridView gridView6;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn16;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn17;
		private DevExpress.XtraEditors.LabelControl labelControl20;
		private DevExpress.XtraEditors.GridLookUpEdit fe_tipodocumento;
		private DevExpress.XtraGrid.Views.Grid.GridView gridView5;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn7;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn15;
		private DevExpress.XtraEditors.LabelControl labelControl19;
		private DevExpress.XtraEditors.GridLookUpEdit fe_causalepagamento;
		private DevExpress.XtraGrid.Views.Grid.GridView gridView4;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn3;
		private DevExpress.XtraGrid.Columns.GridColumn gridColumn6;
		private DevExpress.XtraEditors.TextEdit fe_protocolloadm;
		private DevExpress.XtraEditors.LabelControl labelControl18;
		private DevExpress.XtraEditors.TextEdit fe_CUP;
		private DevExpress.XtraEditors.LabelControl labelControl17;
		private DevExpress.XtraEditors.TextEdit fe_CIG;
		private DevExpress.XtraEditors.LabelControl labelControl16;
		private System.Windows.Forms.Label labelContact;
		private DevExpress.XtraGrid.GridControl gridControl1;
		private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
		private DevExpress.XtraGrid.Columns.GridColumn colDescription;
		private DevExpress.XtraGrid.Columns.GridColumn colQuantity;
		private DevExpress.XtraGrid.Columns.GridColumn colUM;
		private DevExpress.XtraGrid.Columns.GridColumn colPrice;
		private DevExpress.XtraGrid.Columns.GridColumn colDiscount;
		private DevExpress.XtraGrid.Columns.GridColumn colVAT;
		private DevExpress.XtraEditors.DateEdit fe_datadoc;
		private DevExpress.XtraEditors.LabelControl labelControl1;
		private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit rQuantity;
		private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit rCurrency;
		private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit rPercent;
		private DevExpress.XtraEditors.TextEdit txNote;
		private DevExpress.XtraEditors.LabelControl labelControl2;
		private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit repVat;
		private DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit repVAT2;
		private DevExpress.XtraEditors.DateEdit fe_scadenza;
		private DevExpress.XtraEditors.LabelControl labelControl3;
		private DevExpress.XtraEditors.TextEdit fe_numerofattura;
		private DevExpress.XtraEditors.LabelControl labelControl4;
	}
}
