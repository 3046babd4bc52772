Namespace LittleTranslate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer11 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer12 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer14 = New System.Windows.Forms.SplitContainer()
        Me.btn終了 = New System.Windows.Forms.Button()
        Me.btn送信 = New System.Windows.Forms.Button()
        Me.SplitContainer15 = New System.Windows.Forms.SplitContainer()
        Me.btn送信履歴 = New System.Windows.Forms.Button()
        Me.btn受信 = New System.Windows.Forms.Button()
        Me.SplitContainer13 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer16 = New System.Windows.Forms.SplitContainer()
        Me.btn翻訳Silent = New System.Windows.Forms.Button()
        Me.btn翻訳Voice = New System.Windows.Forms.Button()
        Me.SplitContainer17 = New System.Windows.Forms.SplitContainer()
        Me.btn中止 = New System.Windows.Forms.Button()
        Me.btn設定 = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer21 = New System.Windows.Forms.SplitContainer()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.cbTargetsOfTranslate = New System.Windows.Forms.ComboBox()
        Me.SplitContainer22 = New System.Windows.Forms.SplitContainer()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.cbLang = New System.Windows.Forms.ComboBox()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer29 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer34 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer36 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer39 = New System.Windows.Forms.SplitContainer()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.SplitContainer40 = New System.Windows.Forms.SplitContainer()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.SplitContainer35 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer37 = New System.Windows.Forms.SplitContainer()
        Me.txRecipient = New System.Windows.Forms.TextBox()
        Me.txSender = New System.Windows.Forms.TextBox()
        Me.SplitContainer38 = New System.Windows.Forms.SplitContainer()
        Me.txCC = New System.Windows.Forms.TextBox()
        Me.txDeliveryTime = New System.Windows.Forms.TextBox()
        Me.SplitContainer30 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer31 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer33 = New System.Windows.Forms.SplitContainer()
        Me.btn添付ファイル = New System.Windows.Forms.Button()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.SplitContainer32 = New System.Windows.Forms.SplitContainer()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.txメール引用文字列 = New System.Windows.Forms.TextBox()
        Me.lb添付ファイル = New System.Windows.Forms.ListBox()
        Me.cms添付ファイルコンテキスト = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmi選択を取り消し = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiファイルを選択する = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer18 = New System.Windows.Forms.SplitContainer()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer19 = New System.Windows.Forms.SplitContainer()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.txOrgnSubj = New System.Windows.Forms.TextBox()
        Me.cms選択範囲の翻訳_件名 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmi選択範囲の翻訳_件名 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer20 = New System.Windows.Forms.SplitContainer()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.txSubject = New System.Windows.Forms.TextBox()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.SplitContainer23 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer24 = New System.Windows.Forms.SplitContainer()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.SplitContainer25 = New System.Windows.Forms.SplitContainer()
        Me.TBtransOrg = New System.Windows.Forms.TrackBar()
        Me.txOrgn = New System.Windows.Forms.TextBox()
        Me.cms選択範囲の翻訳_本文 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmi選択範囲の翻訳_本文 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.SplitContainer26 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer27 = New System.Windows.Forms.SplitContainer()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.SplitContainer28 = New System.Windows.Forms.SplitContainer()
        Me.TBtranslated = New System.Windows.Forms.TrackBar()
        Me.txBody = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer11.Panel1.SuspendLayout()
        Me.SplitContainer11.Panel2.SuspendLayout()
        Me.SplitContainer11.SuspendLayout()
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer12.Panel1.SuspendLayout()
        Me.SplitContainer12.Panel2.SuspendLayout()
        Me.SplitContainer12.SuspendLayout()
        CType(Me.SplitContainer14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer14.Panel1.SuspendLayout()
        Me.SplitContainer14.Panel2.SuspendLayout()
        Me.SplitContainer14.SuspendLayout()
        CType(Me.SplitContainer15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer15.Panel1.SuspendLayout()
        Me.SplitContainer15.Panel2.SuspendLayout()
        Me.SplitContainer15.SuspendLayout()
        CType(Me.SplitContainer13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer13.Panel1.SuspendLayout()
        Me.SplitContainer13.Panel2.SuspendLayout()
        Me.SplitContainer13.SuspendLayout()
        CType(Me.SplitContainer16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer16.Panel1.SuspendLayout()
        Me.SplitContainer16.Panel2.SuspendLayout()
        Me.SplitContainer16.SuspendLayout()
        CType(Me.SplitContainer17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer17.Panel1.SuspendLayout()
        Me.SplitContainer17.Panel2.SuspendLayout()
        Me.SplitContainer17.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer21.Panel1.SuspendLayout()
        Me.SplitContainer21.Panel2.SuspendLayout()
        Me.SplitContainer21.SuspendLayout()
        CType(Me.SplitContainer22, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer22.Panel1.SuspendLayout()
        Me.SplitContainer22.Panel2.SuspendLayout()
        Me.SplitContainer22.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.SplitContainer29, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer29.Panel1.SuspendLayout()
        Me.SplitContainer29.Panel2.SuspendLayout()
        Me.SplitContainer29.SuspendLayout()
        CType(Me.SplitContainer34, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer34.Panel1.SuspendLayout()
        Me.SplitContainer34.Panel2.SuspendLayout()
        Me.SplitContainer34.SuspendLayout()
        CType(Me.SplitContainer36, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer36.Panel1.SuspendLayout()
        Me.SplitContainer36.Panel2.SuspendLayout()
        Me.SplitContainer36.SuspendLayout()
        CType(Me.SplitContainer39, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer39.Panel1.SuspendLayout()
        Me.SplitContainer39.Panel2.SuspendLayout()
        Me.SplitContainer39.SuspendLayout()
        CType(Me.SplitContainer40, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer40.Panel1.SuspendLayout()
        Me.SplitContainer40.Panel2.SuspendLayout()
        Me.SplitContainer40.SuspendLayout()
        CType(Me.SplitContainer35, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer35.Panel1.SuspendLayout()
        Me.SplitContainer35.Panel2.SuspendLayout()
        Me.SplitContainer35.SuspendLayout()
        CType(Me.SplitContainer37, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer37.Panel1.SuspendLayout()
        Me.SplitContainer37.Panel2.SuspendLayout()
        Me.SplitContainer37.SuspendLayout()
        CType(Me.SplitContainer38, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer38.Panel1.SuspendLayout()
        Me.SplitContainer38.Panel2.SuspendLayout()
        Me.SplitContainer38.SuspendLayout()
        CType(Me.SplitContainer30, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer30.Panel1.SuspendLayout()
        Me.SplitContainer30.Panel2.SuspendLayout()
        Me.SplitContainer30.SuspendLayout()
        CType(Me.SplitContainer31, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer31.Panel1.SuspendLayout()
        Me.SplitContainer31.Panel2.SuspendLayout()
        Me.SplitContainer31.SuspendLayout()
        CType(Me.SplitContainer33, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer33.Panel1.SuspendLayout()
        Me.SplitContainer33.SuspendLayout()
        CType(Me.SplitContainer32, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer32.Panel1.SuspendLayout()
        Me.SplitContainer32.Panel2.SuspendLayout()
        Me.SplitContainer32.SuspendLayout()
        Me.cms添付ファイルコンテキスト.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.SplitContainer18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer18.Panel1.SuspendLayout()
        Me.SplitContainer18.Panel2.SuspendLayout()
        Me.SplitContainer18.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.SplitContainer19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer19.Panel1.SuspendLayout()
        Me.SplitContainer19.Panel2.SuspendLayout()
        Me.SplitContainer19.SuspendLayout()
        Me.cms選択範囲の翻訳_件名.SuspendLayout()
        CType(Me.SplitContainer20, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer20.Panel1.SuspendLayout()
        Me.SplitContainer20.Panel2.SuspendLayout()
        Me.SplitContainer20.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        CType(Me.SplitContainer23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer23.Panel1.SuspendLayout()
        Me.SplitContainer23.Panel2.SuspendLayout()
        Me.SplitContainer23.SuspendLayout()
        CType(Me.SplitContainer24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer24.Panel1.SuspendLayout()
        Me.SplitContainer24.Panel2.SuspendLayout()
        Me.SplitContainer24.SuspendLayout()
        CType(Me.SplitContainer25, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer25.Panel1.SuspendLayout()
        Me.SplitContainer25.SuspendLayout()
        CType(Me.TBtransOrg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cms選択範囲の翻訳_本文.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.SplitContainer26, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer26.Panel1.SuspendLayout()
        Me.SplitContainer26.Panel2.SuspendLayout()
        Me.SplitContainer26.SuspendLayout()
        CType(Me.SplitContainer27, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer27.Panel1.SuspendLayout()
        Me.SplitContainer27.Panel2.SuspendLayout()
        Me.SplitContainer27.SuspendLayout()
        CType(Me.SplitContainer28, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer28.Panel1.SuspendLayout()
        Me.SplitContainer28.SuspendLayout()
        CType(Me.TBtranslated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer11)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1029, 544)
        Me.SplitContainer1.SplitterDistance = 31
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer11
        '
        Me.SplitContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer11.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer11.Name = "SplitContainer11"
        '
        'SplitContainer11.Panel1
        '
        Me.SplitContainer11.Panel1.Controls.Add(Me.SplitContainer12)
        '
        'SplitContainer11.Panel2
        '
        Me.SplitContainer11.Panel2.Controls.Add(Me.SplitContainer13)
        Me.SplitContainer11.Size = New System.Drawing.Size(1029, 31)
        Me.SplitContainer11.SplitterDistance = 517
        Me.SplitContainer11.TabIndex = 0
        '
        'SplitContainer12
        '
        Me.SplitContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer12.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer12.Name = "SplitContainer12"
        '
        'SplitContainer12.Panel1
        '
        Me.SplitContainer12.Panel1.Controls.Add(Me.SplitContainer14)
        '
        'SplitContainer12.Panel2
        '
        Me.SplitContainer12.Panel2.Controls.Add(Me.SplitContainer15)
        Me.SplitContainer12.Size = New System.Drawing.Size(517, 31)
        Me.SplitContainer12.SplitterDistance = 261
        Me.SplitContainer12.TabIndex = 0
        '
        'SplitContainer14
        '
        Me.SplitContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer14.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer14.Name = "SplitContainer14"
        '
        'SplitContainer14.Panel1
        '
        Me.SplitContainer14.Panel1.Controls.Add(Me.btn終了)
        '
        'SplitContainer14.Panel2
        '
        Me.SplitContainer14.Panel2.Controls.Add(Me.btn送信)
        Me.SplitContainer14.Size = New System.Drawing.Size(261, 31)
        Me.SplitContainer14.SplitterDistance = 137
        Me.SplitContainer14.TabIndex = 0
        '
        'btn終了
        '
        Me.btn終了.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn終了.BackColor = System.Drawing.Color.LightGray
        Me.btn終了.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn終了.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn終了.Location = New System.Drawing.Point(22, 3)
        Me.btn終了.Name = "btn終了"
        Me.btn終了.Size = New System.Drawing.Size(112, 28)
        Me.btn終了.TabIndex = 1
        Me.btn終了.Text = "終了"
        Me.btn終了.UseCompatibleTextRendering = True
        Me.btn終了.UseVisualStyleBackColor = False
        '
        'btn送信
        '
        Me.btn送信.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn送信.BackColor = System.Drawing.Color.LightGray
        Me.btn送信.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn送信.Location = New System.Drawing.Point(3, 3)
        Me.btn送信.Name = "btn送信"
        Me.btn送信.Size = New System.Drawing.Size(112, 28)
        Me.btn送信.TabIndex = 15
        Me.btn送信.Text = "送信"
        Me.btn送信.UseVisualStyleBackColor = False
        '
        'SplitContainer15
        '
        Me.SplitContainer15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer15.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer15.Name = "SplitContainer15"
        '
        'SplitContainer15.Panel1
        '
        Me.SplitContainer15.Panel1.Controls.Add(Me.btn送信履歴)
        '
        'SplitContainer15.Panel2
        '
        Me.SplitContainer15.Panel2.Controls.Add(Me.btn受信)
        Me.SplitContainer15.Size = New System.Drawing.Size(252, 31)
        Me.SplitContainer15.SplitterDistance = 130
        Me.SplitContainer15.TabIndex = 0
        '
        'btn送信履歴
        '
        Me.btn送信履歴.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn送信履歴.BackColor = System.Drawing.Color.LightGray
        Me.btn送信履歴.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn送信履歴.Location = New System.Drawing.Point(3, 3)
        Me.btn送信履歴.Name = "btn送信履歴"
        Me.btn送信履歴.Size = New System.Drawing.Size(112, 28)
        Me.btn送信履歴.TabIndex = 39
        Me.btn送信履歴.Text = "送信履歴"
        Me.btn送信履歴.UseVisualStyleBackColor = False
        '
        'btn受信
        '
        Me.btn受信.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn受信.BackColor = System.Drawing.Color.LightGray
        Me.btn受信.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn受信.Location = New System.Drawing.Point(3, 3)
        Me.btn受信.Name = "btn受信"
        Me.btn受信.Size = New System.Drawing.Size(112, 28)
        Me.btn受信.TabIndex = 40
        Me.btn受信.Text = "受信"
        Me.btn受信.UseVisualStyleBackColor = False
        '
        'SplitContainer13
        '
        Me.SplitContainer13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer13.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer13.Name = "SplitContainer13"
        '
        'SplitContainer13.Panel1
        '
        Me.SplitContainer13.Panel1.Controls.Add(Me.SplitContainer16)
        '
        'SplitContainer13.Panel2
        '
        Me.SplitContainer13.Panel2.Controls.Add(Me.SplitContainer17)
        Me.SplitContainer13.Size = New System.Drawing.Size(508, 31)
        Me.SplitContainer13.SplitterDistance = 254
        Me.SplitContainer13.TabIndex = 0
        '
        'SplitContainer16
        '
        Me.SplitContainer16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer16.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer16.Name = "SplitContainer16"
        '
        'SplitContainer16.Panel1
        '
        Me.SplitContainer16.Panel1.Controls.Add(Me.btn翻訳Silent)
        '
        'SplitContainer16.Panel2
        '
        Me.SplitContainer16.Panel2.Controls.Add(Me.btn翻訳Voice)
        Me.SplitContainer16.Size = New System.Drawing.Size(254, 31)
        Me.SplitContainer16.SplitterDistance = 126
        Me.SplitContainer16.TabIndex = 0
        '
        'btn翻訳Silent
        '
        Me.btn翻訳Silent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn翻訳Silent.BackColor = System.Drawing.Color.LightGray
        Me.btn翻訳Silent.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn翻訳Silent.Location = New System.Drawing.Point(3, 3)
        Me.btn翻訳Silent.Name = "btn翻訳Silent"
        Me.btn翻訳Silent.Size = New System.Drawing.Size(112, 28)
        Me.btn翻訳Silent.TabIndex = 0
        Me.btn翻訳Silent.Text = "翻訳"
        Me.btn翻訳Silent.UseVisualStyleBackColor = False
        '
        'btn翻訳Voice
        '
        Me.btn翻訳Voice.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn翻訳Voice.BackColor = System.Drawing.Color.LightGray
        Me.btn翻訳Voice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn翻訳Voice.Location = New System.Drawing.Point(2, 3)
        Me.btn翻訳Voice.Name = "btn翻訳Voice"
        Me.btn翻訳Voice.Size = New System.Drawing.Size(112, 28)
        Me.btn翻訳Voice.TabIndex = 0
        Me.btn翻訳Voice.Text = "翻訳♪"
        Me.btn翻訳Voice.UseVisualStyleBackColor = False
        '
        'SplitContainer17
        '
        Me.SplitContainer17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer17.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer17.Name = "SplitContainer17"
        '
        'SplitContainer17.Panel1
        '
        Me.SplitContainer17.Panel1.Controls.Add(Me.btn中止)
        '
        'SplitContainer17.Panel2
        '
        Me.SplitContainer17.Panel2.Controls.Add(Me.btn設定)
        Me.SplitContainer17.Size = New System.Drawing.Size(250, 31)
        Me.SplitContainer17.SplitterDistance = 117
        Me.SplitContainer17.TabIndex = 0
        '
        'btn中止
        '
        Me.btn中止.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn中止.BackColor = System.Drawing.Color.LightGray
        Me.btn中止.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn中止.Location = New System.Drawing.Point(3, 3)
        Me.btn中止.Name = "btn中止"
        Me.btn中止.Size = New System.Drawing.Size(112, 28)
        Me.btn中止.TabIndex = 12
        Me.btn中止.Text = "翻訳中止"
        Me.btn中止.UseVisualStyleBackColor = False
        '
        'btn設定
        '
        Me.btn設定.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn設定.BackColor = System.Drawing.Color.LightGray
        Me.btn設定.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn設定.Location = New System.Drawing.Point(3, 3)
        Me.btn設定.Name = "btn設定"
        Me.btn設定.Size = New System.Drawing.Size(112, 28)
        Me.btn設定.TabIndex = 0
        Me.btn設定.Text = "設定"
        Me.btn設定.UseVisualStyleBackColor = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Size = New System.Drawing.Size(1029, 509)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer21)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer22)
        Me.SplitContainer3.Size = New System.Drawing.Size(1029, 25)
        Me.SplitContainer3.SplitterDistance = 517
        Me.SplitContainer3.TabIndex = 0
        '
        'SplitContainer21
        '
        Me.SplitContainer21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer21.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer21.Name = "SplitContainer21"
        '
        'SplitContainer21.Panel1
        '
        Me.SplitContainer21.Panel1.Controls.Add(Me.TextBox7)
        '
        'SplitContainer21.Panel2
        '
        Me.SplitContainer21.Panel2.Controls.Add(Me.cbTargetsOfTranslate)
        Me.SplitContainer21.Size = New System.Drawing.Size(517, 25)
        Me.SplitContainer21.SplitterDistance = 111
        Me.SplitContainer21.TabIndex = 0
        '
        'TextBox7
        '
        Me.TextBox7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox7.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox7.Location = New System.Drawing.Point(3, 9)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(104, 12)
        Me.TextBox7.TabIndex = 2
        Me.TextBox7.Text = "選択対象"
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbTargetsOfTranslate
        '
        Me.cbTargetsOfTranslate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbTargetsOfTranslate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbTargetsOfTranslate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbTargetsOfTranslate.FormattingEnabled = True
        Me.cbTargetsOfTranslate.ItemHeight = 13
        Me.cbTargetsOfTranslate.Location = New System.Drawing.Point(3, 2)
        Me.cbTargetsOfTranslate.Name = "cbTargetsOfTranslate"
        Me.cbTargetsOfTranslate.Size = New System.Drawing.Size(394, 21)
        Me.cbTargetsOfTranslate.TabIndex = 8
        '
        'SplitContainer22
        '
        Me.SplitContainer22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer22.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer22.Name = "SplitContainer22"
        '
        'SplitContainer22.Panel1
        '
        Me.SplitContainer22.Panel1.Controls.Add(Me.TextBox8)
        '
        'SplitContainer22.Panel2
        '
        Me.SplitContainer22.Panel2.Controls.Add(Me.cbLang)
        Me.SplitContainer22.Size = New System.Drawing.Size(508, 25)
        Me.SplitContainer22.SplitterDistance = 119
        Me.SplitContainer22.TabIndex = 0
        '
        'TextBox8
        '
        Me.TextBox8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox8.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox8.Location = New System.Drawing.Point(3, 9)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(113, 12)
        Me.TextBox8.TabIndex = 3
        Me.TextBox8.Text = "翻訳方法"
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbLang
        '
        Me.cbLang.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbLang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbLang.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbLang.FormattingEnabled = True
        Me.cbLang.Location = New System.Drawing.Point(3, 2)
        Me.cbLang.Name = "cbLang"
        Me.cbLang.Size = New System.Drawing.Size(374, 21)
        Me.cbLang.TabIndex = 6
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer29)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Size = New System.Drawing.Size(1029, 480)
        Me.SplitContainer4.SplitterDistance = 124
        Me.SplitContainer4.TabIndex = 0
        '
        'SplitContainer29
        '
        Me.SplitContainer29.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer29.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer29.Name = "SplitContainer29"
        '
        'SplitContainer29.Panel1
        '
        Me.SplitContainer29.Panel1.Controls.Add(Me.SplitContainer34)
        '
        'SplitContainer29.Panel2
        '
        Me.SplitContainer29.Panel2.Controls.Add(Me.SplitContainer30)
        Me.SplitContainer29.Size = New System.Drawing.Size(1029, 124)
        Me.SplitContainer29.SplitterDistance = 517
        Me.SplitContainer29.TabIndex = 0
        '
        'SplitContainer34
        '
        Me.SplitContainer34.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer34.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer34.Name = "SplitContainer34"
        '
        'SplitContainer34.Panel1
        '
        Me.SplitContainer34.Panel1.Controls.Add(Me.SplitContainer36)
        '
        'SplitContainer34.Panel2
        '
        Me.SplitContainer34.Panel2.Controls.Add(Me.SplitContainer35)
        Me.SplitContainer34.Size = New System.Drawing.Size(517, 124)
        Me.SplitContainer34.SplitterDistance = 111
        Me.SplitContainer34.TabIndex = 0
        '
        'SplitContainer36
        '
        Me.SplitContainer36.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer36.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer36.Name = "SplitContainer36"
        Me.SplitContainer36.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer36.Panel1
        '
        Me.SplitContainer36.Panel1.Controls.Add(Me.SplitContainer39)
        '
        'SplitContainer36.Panel2
        '
        Me.SplitContainer36.Panel2.Controls.Add(Me.SplitContainer40)
        Me.SplitContainer36.Size = New System.Drawing.Size(111, 124)
        Me.SplitContainer36.SplitterDistance = 63
        Me.SplitContainer36.TabIndex = 0
        '
        'SplitContainer39
        '
        Me.SplitContainer39.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer39.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer39.Name = "SplitContainer39"
        Me.SplitContainer39.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer39.Panel1
        '
        Me.SplitContainer39.Panel1.Controls.Add(Me.TextBox13)
        '
        'SplitContainer39.Panel2
        '
        Me.SplitContainer39.Panel2.Controls.Add(Me.TextBox11)
        Me.SplitContainer39.Size = New System.Drawing.Size(111, 63)
        Me.SplitContainer39.SplitterDistance = 29
        Me.SplitContainer39.TabIndex = 0
        '
        'TextBox13
        '
        Me.TextBox13.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox13.Location = New System.Drawing.Point(3, 9)
        Me.TextBox13.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(102, 12)
        Me.TextBox13.TabIndex = 2
        Me.TextBox13.Text = "宛先"
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox11
        '
        Me.TextBox11.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox11.Location = New System.Drawing.Point(5, 7)
        Me.TextBox11.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(102, 12)
        Me.TextBox11.TabIndex = 0
        Me.TextBox11.Text = "送信者"
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer40
        '
        Me.SplitContainer40.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer40.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer40.Name = "SplitContainer40"
        Me.SplitContainer40.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer40.Panel1
        '
        Me.SplitContainer40.Panel1.Controls.Add(Me.TextBox12)
        '
        'SplitContainer40.Panel2
        '
        Me.SplitContainer40.Panel2.Controls.Add(Me.TextBox14)
        Me.SplitContainer40.Size = New System.Drawing.Size(111, 57)
        Me.SplitContainer40.SplitterDistance = 25
        Me.SplitContainer40.TabIndex = 0
        '
        'TextBox12
        '
        Me.TextBox12.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox12.Location = New System.Drawing.Point(6, 8)
        Me.TextBox12.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(102, 12)
        Me.TextBox12.TabIndex = 3
        Me.TextBox12.Text = "CC"
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox14
        '
        Me.TextBox14.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox14.Location = New System.Drawing.Point(6, 10)
        Me.TextBox14.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(102, 12)
        Me.TextBox14.TabIndex = 4
        Me.TextBox14.Text = "日時"
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer35
        '
        Me.SplitContainer35.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer35.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer35.Name = "SplitContainer35"
        Me.SplitContainer35.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer35.Panel1
        '
        Me.SplitContainer35.Panel1.Controls.Add(Me.SplitContainer37)
        '
        'SplitContainer35.Panel2
        '
        Me.SplitContainer35.Panel2.Controls.Add(Me.SplitContainer38)
        Me.SplitContainer35.Size = New System.Drawing.Size(402, 124)
        Me.SplitContainer35.SplitterDistance = 58
        Me.SplitContainer35.TabIndex = 0
        '
        'SplitContainer37
        '
        Me.SplitContainer37.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer37.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer37.Name = "SplitContainer37"
        Me.SplitContainer37.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer37.Panel1
        '
        Me.SplitContainer37.Panel1.Controls.Add(Me.txRecipient)
        '
        'SplitContainer37.Panel2
        '
        Me.SplitContainer37.Panel2.Controls.Add(Me.txSender)
        Me.SplitContainer37.Size = New System.Drawing.Size(402, 58)
        Me.SplitContainer37.SplitterDistance = 25
        Me.SplitContainer37.TabIndex = 0
        '
        'txRecipient
        '
        Me.txRecipient.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txRecipient.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txRecipient.Location = New System.Drawing.Point(3, 5)
        Me.txRecipient.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txRecipient.Name = "txRecipient"
        Me.txRecipient.Size = New System.Drawing.Size(394, 18)
        Me.txRecipient.TabIndex = 6
        '
        'txSender
        '
        Me.txSender.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txSender.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txSender.Location = New System.Drawing.Point(3, 5)
        Me.txSender.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txSender.Name = "txSender"
        Me.txSender.Size = New System.Drawing.Size(394, 18)
        Me.txSender.TabIndex = 5
        '
        'SplitContainer38
        '
        Me.SplitContainer38.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer38.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer38.Name = "SplitContainer38"
        Me.SplitContainer38.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer38.Panel1
        '
        Me.SplitContainer38.Panel1.Controls.Add(Me.txCC)
        '
        'SplitContainer38.Panel2
        '
        Me.SplitContainer38.Panel2.Controls.Add(Me.txDeliveryTime)
        Me.SplitContainer38.Size = New System.Drawing.Size(402, 62)
        Me.SplitContainer38.SplitterDistance = 26
        Me.SplitContainer38.TabIndex = 0
        '
        'txCC
        '
        Me.txCC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txCC.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txCC.Location = New System.Drawing.Point(3, 5)
        Me.txCC.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txCC.Name = "txCC"
        Me.txCC.Size = New System.Drawing.Size(394, 18)
        Me.txCC.TabIndex = 7
        '
        'txDeliveryTime
        '
        Me.txDeliveryTime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txDeliveryTime.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txDeliveryTime.Location = New System.Drawing.Point(3, 5)
        Me.txDeliveryTime.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txDeliveryTime.Name = "txDeliveryTime"
        Me.txDeliveryTime.Size = New System.Drawing.Size(394, 18)
        Me.txDeliveryTime.TabIndex = 8
        '
        'SplitContainer30
        '
        Me.SplitContainer30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer30.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer30.Name = "SplitContainer30"
        '
        'SplitContainer30.Panel1
        '
        Me.SplitContainer30.Panel1.Controls.Add(Me.SplitContainer31)
        '
        'SplitContainer30.Panel2
        '
        Me.SplitContainer30.Panel2.Controls.Add(Me.lb添付ファイル)
        Me.SplitContainer30.Size = New System.Drawing.Size(508, 124)
        Me.SplitContainer30.SplitterDistance = 169
        Me.SplitContainer30.TabIndex = 0
        '
        'SplitContainer31
        '
        Me.SplitContainer31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer31.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer31.Name = "SplitContainer31"
        Me.SplitContainer31.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer31.Panel1
        '
        Me.SplitContainer31.Panel1.Controls.Add(Me.SplitContainer33)
        '
        'SplitContainer31.Panel2
        '
        Me.SplitContainer31.Panel2.Controls.Add(Me.SplitContainer32)
        Me.SplitContainer31.Size = New System.Drawing.Size(169, 124)
        Me.SplitContainer31.SplitterDistance = 80
        Me.SplitContainer31.TabIndex = 0
        '
        'SplitContainer33
        '
        Me.SplitContainer33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer33.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer33.Name = "SplitContainer33"
        Me.SplitContainer33.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer33.Panel1
        '
        Me.SplitContainer33.Panel1.Controls.Add(Me.btn添付ファイル)
        Me.SplitContainer33.Panel1.Controls.Add(Me.TextBox16)
        Me.SplitContainer33.Size = New System.Drawing.Size(169, 80)
        Me.SplitContainer33.SplitterDistance = 37
        Me.SplitContainer33.TabIndex = 0
        '
        'btn添付ファイル
        '
        Me.btn添付ファイル.BackColor = System.Drawing.Color.LightGray
        Me.btn添付ファイル.Font = New System.Drawing.Font("MS UI Gothic", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn添付ファイル.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn添付ファイル.Location = New System.Drawing.Point(90, 5)
        Me.btn添付ファイル.Name = "btn添付ファイル"
        Me.btn添付ファイル.Size = New System.Drawing.Size(75, 23)
        Me.btn添付ファイル.TabIndex = 38
        Me.btn添付ファイル.Text = "添付"
        Me.btn添付ファイル.UseCompatibleTextRendering = True
        Me.btn添付ファイル.UseVisualStyleBackColor = False
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox16.Location = New System.Drawing.Point(3, 11)
        Me.TextBox16.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(82, 12)
        Me.TextBox16.TabIndex = 2
        Me.TextBox16.Text = "添付ファイル"
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer32
        '
        Me.SplitContainer32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer32.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer32.Name = "SplitContainer32"
        '
        'SplitContainer32.Panel1
        '
        Me.SplitContainer32.Panel1.Controls.Add(Me.TextBox15)
        '
        'SplitContainer32.Panel2
        '
        Me.SplitContainer32.Panel2.Controls.Add(Me.txメール引用文字列)
        Me.SplitContainer32.Size = New System.Drawing.Size(169, 40)
        Me.SplitContainer32.SplitterDistance = 135
        Me.SplitContainer32.TabIndex = 0
        '
        'TextBox15
        '
        Me.TextBox15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox15.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox15.Location = New System.Drawing.Point(3, 6)
        Me.TextBox15.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(124, 12)
        Me.TextBox15.TabIndex = 1
        Me.TextBox15.Text = "メール先頭引用文字列"
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txメール引用文字列
        '
        Me.txメール引用文字列.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txメール引用文字列.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txメール引用文字列.Location = New System.Drawing.Point(2, 6)
        Me.txメール引用文字列.Margin = New System.Windows.Forms.Padding(2)
        Me.txメール引用文字列.Name = "txメール引用文字列"
        Me.txメール引用文字列.Size = New System.Drawing.Size(26, 12)
        Me.txメール引用文字列.TabIndex = 42
        '
        'lb添付ファイル
        '
        Me.lb添付ファイル.AllowDrop = True
        Me.lb添付ファイル.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lb添付ファイル.ContextMenuStrip = Me.cms添付ファイルコンテキスト
        Me.lb添付ファイル.FormattingEnabled = True
        Me.lb添付ファイル.HorizontalScrollbar = True
        Me.lb添付ファイル.ItemHeight = 12
        Me.lb添付ファイル.Location = New System.Drawing.Point(2, 2)
        Me.lb添付ファイル.Margin = New System.Windows.Forms.Padding(2)
        Me.lb添付ファイル.Name = "lb添付ファイル"
        Me.lb添付ファイル.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lb添付ファイル.Size = New System.Drawing.Size(327, 120)
        Me.lb添付ファイル.TabIndex = 35
        '
        'cms添付ファイルコンテキスト
        '
        Me.cms添付ファイルコンテキスト.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cms添付ファイルコンテキスト.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi選択を取り消し, Me.tsmiファイルを選択する})
        Me.cms添付ファイルコンテキスト.Name = "ContextMenuStrip1"
        Me.cms添付ファイルコンテキスト.Size = New System.Drawing.Size(161, 48)
        '
        'tsmi選択を取り消し
        '
        Me.tsmi選択を取り消し.Name = "tsmi選択を取り消し"
        Me.tsmi選択を取り消し.Size = New System.Drawing.Size(160, 22)
        Me.tsmi選択を取り消し.Text = "選択を取り消し"
        '
        'tsmiファイルを選択する
        '
        Me.tsmiファイルを選択する.Name = "tsmiファイルを選択する"
        Me.tsmiファイルを選択する.Size = New System.Drawing.Size(160, 22)
        Me.tsmiファイルを選択する.Text = "ファイルを選択する"
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.SplitContainer18)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(1029, 352)
        Me.SplitContainer5.SplitterDistance = 25
        Me.SplitContainer5.TabIndex = 0
        '
        'SplitContainer18
        '
        Me.SplitContainer18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer18.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer18.Name = "SplitContainer18"
        '
        'SplitContainer18.Panel1
        '
        Me.SplitContainer18.Panel1.Controls.Add(Me.TextBox1)
        '
        'SplitContainer18.Panel2
        '
        Me.SplitContainer18.Panel2.Controls.Add(Me.TextBox2)
        Me.SplitContainer18.Size = New System.Drawing.Size(1029, 25)
        Me.SplitContainer18.SplitterDistance = 517
        Me.SplitContainer18.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(204, 3)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(100, 16)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "翻訳前"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(175, 3)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(173, 16)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Text = "翻訳後 ・ メール送信"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.SplitContainer7)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.SplitContainer8)
        Me.SplitContainer6.Size = New System.Drawing.Size(1029, 323)
        Me.SplitContainer6.SplitterDistance = 26
        Me.SplitContainer6.TabIndex = 0
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.SplitContainer19)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.SplitContainer20)
        Me.SplitContainer7.Size = New System.Drawing.Size(1029, 26)
        Me.SplitContainer7.SplitterDistance = 517
        Me.SplitContainer7.TabIndex = 0
        '
        'SplitContainer19
        '
        Me.SplitContainer19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer19.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer19.Name = "SplitContainer19"
        '
        'SplitContainer19.Panel1
        '
        Me.SplitContainer19.Panel1.Controls.Add(Me.TextBox3)
        '
        'SplitContainer19.Panel2
        '
        Me.SplitContainer19.Panel2.Controls.Add(Me.txOrgnSubj)
        Me.SplitContainer19.Size = New System.Drawing.Size(517, 26)
        Me.SplitContainer19.SplitterDistance = 46
        Me.SplitContainer19.TabIndex = 0
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(3, 5)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(40, 18)
        Me.TextBox3.TabIndex = 1
        Me.TextBox3.Text = "件名"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txOrgnSubj
        '
        Me.txOrgnSubj.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txOrgnSubj.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txOrgnSubj.ContextMenuStrip = Me.cms選択範囲の翻訳_件名
        Me.txOrgnSubj.Font = New System.Drawing.Font("MS UI Gothic", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txOrgnSubj.Location = New System.Drawing.Point(3, 3)
        Me.txOrgnSubj.Multiline = True
        Me.txOrgnSubj.Name = "txOrgnSubj"
        Me.txOrgnSubj.Size = New System.Drawing.Size(451, 20)
        Me.txOrgnSubj.TabIndex = 9
        Me.txOrgnSubj.WordWrap = False
        '
        'cms選択範囲の翻訳_件名
        '
        Me.cms選択範囲の翻訳_件名.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cms選択範囲の翻訳_件名.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi選択範囲の翻訳_件名})
        Me.cms選択範囲の翻訳_件名.Name = "cms選択範囲の翻訳"
        Me.cms選択範囲の翻訳_件名.Size = New System.Drawing.Size(157, 26)
        '
        'tsmi選択範囲の翻訳_件名
        '
        Me.tsmi選択範囲の翻訳_件名.Name = "tsmi選択範囲の翻訳_件名"
        Me.tsmi選択範囲の翻訳_件名.Size = New System.Drawing.Size(156, 22)
        Me.tsmi選択範囲の翻訳_件名.Text = "選択範囲の翻訳"
        '
        'SplitContainer20
        '
        Me.SplitContainer20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer20.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer20.Name = "SplitContainer20"
        '
        'SplitContainer20.Panel1
        '
        Me.SplitContainer20.Panel1.Controls.Add(Me.TextBox4)
        '
        'SplitContainer20.Panel2
        '
        Me.SplitContainer20.Panel2.Controls.Add(Me.txSubject)
        Me.SplitContainer20.Size = New System.Drawing.Size(508, 26)
        Me.SplitContainer20.SplitterDistance = 44
        Me.SplitContainer20.TabIndex = 0
        '
        'TextBox4
        '
        Me.TextBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox4.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(3, 5)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(38, 14)
        Me.TextBox4.TabIndex = 2
        Me.TextBox4.Text = "件名"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txSubject
        '
        Me.txSubject.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txSubject.ContextMenuStrip = Me.cms選択範囲の翻訳_件名
        Me.txSubject.Font = New System.Drawing.Font("MS UI Gothic", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txSubject.Location = New System.Drawing.Point(3, 3)
        Me.txSubject.Multiline = True
        Me.txSubject.Name = "txSubject"
        Me.txSubject.Size = New System.Drawing.Size(451, 20)
        Me.txSubject.TabIndex = 5
        Me.txSubject.WordWrap = False
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.SplitContainer9)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer8.Size = New System.Drawing.Size(1029, 293)
        Me.SplitContainer8.SplitterDistance = 517
        Me.SplitContainer8.TabIndex = 0
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.TextBox5)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.SplitContainer23)
        Me.SplitContainer9.Size = New System.Drawing.Size(517, 293)
        Me.SplitContainer9.SplitterDistance = 45
        Me.SplitContainer9.TabIndex = 0
        '
        'TextBox5
        '
        Me.TextBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(3, 137)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(41, 83)
        Me.TextBox5.TabIndex = 2
        Me.TextBox5.Text = "本文"
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer23
        '
        Me.SplitContainer23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer23.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer23.Name = "SplitContainer23"
        Me.SplitContainer23.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer23.Panel1
        '
        Me.SplitContainer23.Panel1.Controls.Add(Me.SplitContainer24)
        '
        'SplitContainer23.Panel2
        '
        Me.SplitContainer23.Panel2.Controls.Add(Me.txOrgn)
        Me.SplitContainer23.Size = New System.Drawing.Size(468, 293)
        Me.SplitContainer23.SplitterDistance = 25
        Me.SplitContainer23.TabIndex = 0
        '
        'SplitContainer24
        '
        Me.SplitContainer24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer24.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer24.Name = "SplitContainer24"
        '
        'SplitContainer24.Panel1
        '
        Me.SplitContainer24.Panel1.Controls.Add(Me.TextBox9)
        '
        'SplitContainer24.Panel2
        '
        Me.SplitContainer24.Panel2.Controls.Add(Me.SplitContainer25)
        Me.SplitContainer24.Size = New System.Drawing.Size(468, 25)
        Me.SplitContainer24.SplitterDistance = 75
        Me.SplitContainer24.TabIndex = 0
        '
        'TextBox9
        '
        Me.TextBox9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox9.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox9.Location = New System.Drawing.Point(15, 6)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Size = New System.Drawing.Size(57, 12)
        Me.TextBox9.TabIndex = 2
        Me.TextBox9.Text = "文字サイズ"
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer25
        '
        Me.SplitContainer25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer25.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer25.Name = "SplitContainer25"
        '
        'SplitContainer25.Panel1
        '
        Me.SplitContainer25.Panel1.Controls.Add(Me.TBtransOrg)
        '
        'SplitContainer25.Panel2
        '
        Me.SplitContainer25.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SplitContainer25.Size = New System.Drawing.Size(389, 25)
        Me.SplitContainer25.SplitterDistance = 119
        Me.SplitContainer25.TabIndex = 0
        '
        'TBtransOrg
        '
        Me.TBtransOrg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBtransOrg.AutoSize = False
        Me.TBtransOrg.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TBtransOrg.LargeChange = 10
        Me.TBtransOrg.Location = New System.Drawing.Point(3, 4)
        Me.TBtransOrg.Maximum = 100
        Me.TBtransOrg.Name = "TBtransOrg"
        Me.TBtransOrg.Size = New System.Drawing.Size(113, 14)
        Me.TBtransOrg.TabIndex = 2
        Me.TBtransOrg.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'txOrgn
        '
        Me.txOrgn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txOrgn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txOrgn.ContextMenuStrip = Me.cms選択範囲の翻訳_本文
        Me.txOrgn.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txOrgn.Location = New System.Drawing.Point(3, 2)
        Me.txOrgn.Multiline = True
        Me.txOrgn.Name = "txOrgn"
        Me.txOrgn.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txOrgn.Size = New System.Drawing.Size(460, 258)
        Me.txOrgn.TabIndex = 8
        '
        'cms選択範囲の翻訳_本文
        '
        Me.cms選択範囲の翻訳_本文.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cms選択範囲の翻訳_本文.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi選択範囲の翻訳_本文})
        Me.cms選択範囲の翻訳_本文.Name = "cms選択範囲の翻訳_本文"
        Me.cms選択範囲の翻訳_本文.Size = New System.Drawing.Size(157, 26)
        '
        'tsmi選択範囲の翻訳_本文
        '
        Me.tsmi選択範囲の翻訳_本文.Name = "tsmi選択範囲の翻訳_本文"
        Me.tsmi選択範囲の翻訳_本文.Size = New System.Drawing.Size(156, 22)
        Me.tsmi選択範囲の翻訳_本文.Text = "選択範囲の翻訳"
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Name = "SplitContainer10"
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.TextBox6)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.SplitContainer26)
        Me.SplitContainer10.Size = New System.Drawing.Size(508, 293)
        Me.SplitContainer10.SplitterDistance = 44
        Me.SplitContainer10.TabIndex = 0
        '
        'TextBox6
        '
        Me.TextBox6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(3, 137)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(35, 83)
        Me.TextBox6.TabIndex = 3
        Me.TextBox6.Text = "本文"
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer26
        '
        Me.SplitContainer26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer26.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer26.Name = "SplitContainer26"
        Me.SplitContainer26.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer26.Panel1
        '
        Me.SplitContainer26.Panel1.Controls.Add(Me.SplitContainer27)
        '
        'SplitContainer26.Panel2
        '
        Me.SplitContainer26.Panel2.Controls.Add(Me.txBody)
        Me.SplitContainer26.Size = New System.Drawing.Size(460, 293)
        Me.SplitContainer26.SplitterDistance = 25
        Me.SplitContainer26.TabIndex = 0
        '
        'SplitContainer27
        '
        Me.SplitContainer27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer27.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer27.Name = "SplitContainer27"
        '
        'SplitContainer27.Panel1
        '
        Me.SplitContainer27.Panel1.Controls.Add(Me.TextBox10)
        '
        'SplitContainer27.Panel2
        '
        Me.SplitContainer27.Panel2.Controls.Add(Me.SplitContainer28)
        Me.SplitContainer27.Size = New System.Drawing.Size(460, 25)
        Me.SplitContainer27.SplitterDistance = 73
        Me.SplitContainer27.TabIndex = 0
        '
        'TextBox10
        '
        Me.TextBox10.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox10.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox10.Location = New System.Drawing.Point(11, 6)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(57, 12)
        Me.TextBox10.TabIndex = 3
        Me.TextBox10.Text = "文字サイズ"
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SplitContainer28
        '
        Me.SplitContainer28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer28.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer28.Name = "SplitContainer28"
        '
        'SplitContainer28.Panel1
        '
        Me.SplitContainer28.Panel1.Controls.Add(Me.TBtranslated)
        '
        'SplitContainer28.Panel2
        '
        Me.SplitContainer28.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SplitContainer28.Size = New System.Drawing.Size(383, 25)
        Me.SplitContainer28.SplitterDistance = 130
        Me.SplitContainer28.TabIndex = 0
        '
        'TBtranslated
        '
        Me.TBtranslated.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBtranslated.AutoSize = False
        Me.TBtranslated.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TBtranslated.LargeChange = 10
        Me.TBtranslated.Location = New System.Drawing.Point(3, 3)
        Me.TBtranslated.Maximum = 100
        Me.TBtranslated.Name = "TBtranslated"
        Me.TBtranslated.Size = New System.Drawing.Size(117, 14)
        Me.TBtranslated.TabIndex = 1
        Me.TBtranslated.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'txBody
        '
        Me.txBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txBody.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txBody.ContextMenuStrip = Me.cms選択範囲の翻訳_本文
        Me.txBody.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txBody.Location = New System.Drawing.Point(3, 3)
        Me.txBody.Multiline = True
        Me.txBody.Name = "txBody"
        Me.txBody.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txBody.Size = New System.Drawing.Size(451, 258)
        Me.txBody.TabIndex = 9
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1029, 544)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "ちょっとメール翻訳"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer11.Panel1.ResumeLayout(False)
        Me.SplitContainer11.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.ResumeLayout(False)
        Me.SplitContainer12.Panel1.ResumeLayout(False)
        Me.SplitContainer12.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer12.ResumeLayout(False)
        Me.SplitContainer14.Panel1.ResumeLayout(False)
        Me.SplitContainer14.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer14.ResumeLayout(False)
        Me.SplitContainer15.Panel1.ResumeLayout(False)
        Me.SplitContainer15.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer15.ResumeLayout(False)
        Me.SplitContainer13.Panel1.ResumeLayout(False)
        Me.SplitContainer13.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer13.ResumeLayout(False)
        Me.SplitContainer16.Panel1.ResumeLayout(False)
        Me.SplitContainer16.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer16.ResumeLayout(False)
        Me.SplitContainer17.Panel1.ResumeLayout(False)
        Me.SplitContainer17.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer17.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer21.Panel1.ResumeLayout(False)
        Me.SplitContainer21.Panel1.PerformLayout()
        Me.SplitContainer21.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer21.ResumeLayout(False)
        Me.SplitContainer22.Panel1.ResumeLayout(False)
        Me.SplitContainer22.Panel1.PerformLayout()
        Me.SplitContainer22.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer22.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer29.Panel1.ResumeLayout(False)
        Me.SplitContainer29.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer29, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer29.ResumeLayout(False)
        Me.SplitContainer34.Panel1.ResumeLayout(False)
        Me.SplitContainer34.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer34, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer34.ResumeLayout(False)
        Me.SplitContainer36.Panel1.ResumeLayout(False)
        Me.SplitContainer36.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer36, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer36.ResumeLayout(False)
        Me.SplitContainer39.Panel1.ResumeLayout(False)
        Me.SplitContainer39.Panel1.PerformLayout()
        Me.SplitContainer39.Panel2.ResumeLayout(False)
        Me.SplitContainer39.Panel2.PerformLayout()
        CType(Me.SplitContainer39, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer39.ResumeLayout(False)
        Me.SplitContainer40.Panel1.ResumeLayout(False)
        Me.SplitContainer40.Panel1.PerformLayout()
        Me.SplitContainer40.Panel2.ResumeLayout(False)
        Me.SplitContainer40.Panel2.PerformLayout()
        CType(Me.SplitContainer40, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer40.ResumeLayout(False)
        Me.SplitContainer35.Panel1.ResumeLayout(False)
        Me.SplitContainer35.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer35, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer35.ResumeLayout(False)
        Me.SplitContainer37.Panel1.ResumeLayout(False)
        Me.SplitContainer37.Panel1.PerformLayout()
        Me.SplitContainer37.Panel2.ResumeLayout(False)
        Me.SplitContainer37.Panel2.PerformLayout()
        CType(Me.SplitContainer37, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer37.ResumeLayout(False)
        Me.SplitContainer38.Panel1.ResumeLayout(False)
        Me.SplitContainer38.Panel1.PerformLayout()
        Me.SplitContainer38.Panel2.ResumeLayout(False)
        Me.SplitContainer38.Panel2.PerformLayout()
        CType(Me.SplitContainer38, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer38.ResumeLayout(False)
        Me.SplitContainer30.Panel1.ResumeLayout(False)
        Me.SplitContainer30.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer30, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer30.ResumeLayout(False)
        Me.SplitContainer31.Panel1.ResumeLayout(False)
        Me.SplitContainer31.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer31, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer31.ResumeLayout(False)
        Me.SplitContainer33.Panel1.ResumeLayout(False)
        Me.SplitContainer33.Panel1.PerformLayout()
        CType(Me.SplitContainer33, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer33.ResumeLayout(False)
        Me.SplitContainer32.Panel1.ResumeLayout(False)
        Me.SplitContainer32.Panel1.PerformLayout()
        Me.SplitContainer32.Panel2.ResumeLayout(False)
        Me.SplitContainer32.Panel2.PerformLayout()
        CType(Me.SplitContainer32, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer32.ResumeLayout(False)
        Me.cms添付ファイルコンテキスト.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.SplitContainer18.Panel1.ResumeLayout(False)
        Me.SplitContainer18.Panel1.PerformLayout()
        Me.SplitContainer18.Panel2.ResumeLayout(False)
        Me.SplitContainer18.Panel2.PerformLayout()
        CType(Me.SplitContainer18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer18.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.SplitContainer19.Panel1.ResumeLayout(False)
        Me.SplitContainer19.Panel1.PerformLayout()
        Me.SplitContainer19.Panel2.ResumeLayout(False)
        Me.SplitContainer19.Panel2.PerformLayout()
        CType(Me.SplitContainer19, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer19.ResumeLayout(False)
        Me.cms選択範囲の翻訳_件名.ResumeLayout(False)
        Me.SplitContainer20.Panel1.ResumeLayout(False)
        Me.SplitContainer20.Panel1.PerformLayout()
        Me.SplitContainer20.Panel2.ResumeLayout(False)
        Me.SplitContainer20.Panel2.PerformLayout()
        CType(Me.SplitContainer20, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer20.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel1.PerformLayout()
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.SplitContainer23.Panel1.ResumeLayout(False)
        Me.SplitContainer23.Panel2.ResumeLayout(False)
        Me.SplitContainer23.Panel2.PerformLayout()
        CType(Me.SplitContainer23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer23.ResumeLayout(False)
        Me.SplitContainer24.Panel1.ResumeLayout(False)
        Me.SplitContainer24.Panel1.PerformLayout()
        Me.SplitContainer24.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer24.ResumeLayout(False)
        Me.SplitContainer25.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer25, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer25.ResumeLayout(False)
        CType(Me.TBtransOrg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cms選択範囲の翻訳_本文.ResumeLayout(False)
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel1.PerformLayout()
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        Me.SplitContainer26.Panel1.ResumeLayout(False)
        Me.SplitContainer26.Panel2.ResumeLayout(False)
        Me.SplitContainer26.Panel2.PerformLayout()
        CType(Me.SplitContainer26, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer26.ResumeLayout(False)
        Me.SplitContainer27.Panel1.ResumeLayout(False)
        Me.SplitContainer27.Panel1.PerformLayout()
        Me.SplitContainer27.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer27, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer27.ResumeLayout(False)
        Me.SplitContainer28.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer28, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer28.ResumeLayout(False)
        CType(Me.TBtranslated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents SplitContainer5 As SplitContainer
    Friend WithEvents SplitContainer6 As SplitContainer
    Friend WithEvents SplitContainer7 As SplitContainer
    Friend WithEvents SplitContainer8 As SplitContainer
    Friend WithEvents SplitContainer9 As SplitContainer
    Friend WithEvents SplitContainer10 As SplitContainer
    Friend WithEvents SplitContainer11 As SplitContainer
    Friend WithEvents SplitContainer12 As SplitContainer
    Friend WithEvents SplitContainer14 As SplitContainer
    Friend WithEvents SplitContainer15 As SplitContainer
    Friend WithEvents SplitContainer13 As SplitContainer
    Friend WithEvents SplitContainer16 As SplitContainer
    Friend WithEvents SplitContainer17 As SplitContainer
    Friend WithEvents btn終了 As Button
    Friend WithEvents btn送信 As Button
    Friend WithEvents btn送信履歴 As Button
    Friend WithEvents btn受信 As Button
    Friend WithEvents btn中止 As Button
    Friend WithEvents btn翻訳Silent As Button
    Friend WithEvents btn翻訳Voice As Button
    Friend WithEvents btn設定 As Button
    Friend WithEvents SplitContainer18 As SplitContainer
    Friend WithEvents SplitContainer19 As SplitContainer
    Friend WithEvents SplitContainer20 As SplitContainer
    Friend WithEvents txSubject As TextBox
    Friend WithEvents txOrgnSubj As TextBox
    Friend WithEvents SplitContainer21 As SplitContainer
    Friend WithEvents SplitContainer22 As SplitContainer
    Friend WithEvents cbTargetsOfTranslate As ComboBox
    Friend WithEvents cbLang As ComboBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents TextBox8 As TextBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents SplitContainer23 As SplitContainer
    Friend WithEvents SplitContainer24 As SplitContainer
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents SplitContainer25 As SplitContainer
    Friend WithEvents txOrgn As TextBox
    Friend WithEvents SplitContainer26 As SplitContainer
    Friend WithEvents SplitContainer27 As SplitContainer
    Friend WithEvents SplitContainer28 As SplitContainer
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents TBtranslated As TrackBar
    Friend WithEvents txBody As TextBox
    Friend WithEvents TBtransOrg As TrackBar
    Friend WithEvents SplitContainer29 As SplitContainer
    Friend WithEvents TextBox11 As TextBox
    Friend WithEvents txDeliveryTime As TextBox
    Friend WithEvents txCC As TextBox
    Friend WithEvents txRecipient As TextBox
    Friend WithEvents txSender As TextBox
    Friend WithEvents TextBox14 As TextBox
    Friend WithEvents TextBox12 As TextBox
    Friend WithEvents TextBox13 As TextBox
    Friend WithEvents SplitContainer30 As SplitContainer
    Friend WithEvents SplitContainer31 As SplitContainer
    Friend WithEvents SplitContainer32 As SplitContainer
    Friend WithEvents TextBox15 As TextBox
    Friend WithEvents txメール引用文字列 As TextBox
    Friend WithEvents SplitContainer33 As SplitContainer
    Friend WithEvents TextBox16 As TextBox
    Friend WithEvents btn添付ファイル As Button
    Friend WithEvents lb添付ファイル As ListBox
    Friend WithEvents cms添付ファイルコンテキスト As ContextMenuStrip
    Friend WithEvents tsmi選択を取り消し As ToolStripMenuItem
    Friend WithEvents tsmiファイルを選択する As ToolStripMenuItem
    Friend WithEvents cms選択範囲の翻訳_本文 As ContextMenuStrip
    Friend WithEvents tsmi選択範囲の翻訳_本文 As ToolStripMenuItem
    Friend WithEvents cms選択範囲の翻訳_件名 As ContextMenuStrip
    Friend WithEvents tsmi選択範囲の翻訳_件名 As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents SplitContainer34 As SplitContainer
    Friend WithEvents SplitContainer36 As SplitContainer
    Friend WithEvents SplitContainer35 As SplitContainer
    Friend WithEvents SplitContainer37 As SplitContainer
    Friend WithEvents SplitContainer39 As SplitContainer
    Friend WithEvents SplitContainer38 As SplitContainer
    Friend WithEvents SplitContainer40 As SplitContainer
End Class
End Namespace
