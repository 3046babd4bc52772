Namespace LittleTranslate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form4))
        lv送信履歴一覧 = New ListView()
        ColumnHeader1 = New ColumnHeader()
        ColumnHeader2 = New ColumnHeader()
        ColumnHeader3 = New ColumnHeader()
        ColumnHeader4 = New ColumnHeader()
        ColumnHeader5 = New ColumnHeader()
        ContextMenuStrip1 = New ContextMenuStrip(components)
        tsmi選択項目の削除 = New ToolStripMenuItem()
        btn削除 = New Button()
        btn閉じる = New Button()
        Label1 = New Label()
        btn選択 = New Button()
        ContextMenuStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' lv送信履歴一覧
        ' 
        lv送信履歴一覧.Columns.AddRange(New ColumnHeader() {ColumnHeader1, ColumnHeader2, ColumnHeader3, ColumnHeader4, ColumnHeader5})
        lv送信履歴一覧.ContextMenuStrip = ContextMenuStrip1
        lv送信履歴一覧.FullRowSelect = True
        lv送信履歴一覧.GridLines = True
        lv送信履歴一覧.Location = New Point(12, 89)
        lv送信履歴一覧.Name = "lv送信履歴一覧"
        lv送信履歴一覧.Size = New Size(857, 406)
        lv送信履歴一覧.TabIndex = 1
        lv送信履歴一覧.UseCompatibleStateImageBehavior = False
        lv送信履歴一覧.View = View.Details
        ' 
        ' ColumnHeader1
        ' 
        ColumnHeader1.Text = "送信日時"
        ColumnHeader1.Width = 168
        ' 
        ' ColumnHeader2
        ' 
        ColumnHeader2.Text = "送信者"
        ColumnHeader2.Width = 161
        ' 
        ' ColumnHeader3
        ' 
        ColumnHeader3.Text = "宛先"
        ColumnHeader3.Width = 164
        ' 
        ' ColumnHeader4
        ' 
        ColumnHeader4.Text = "ＣＣ"
        ColumnHeader4.Width = 176
        ' 
        ' ColumnHeader5
        ' 
        ColumnHeader5.Text = "件名"
        ColumnHeader5.Width = 258
        ' 
        ' ContextMenuStrip1
        ' 
        ContextMenuStrip1.ImageScalingSize = New Size(20, 20)
        ContextMenuStrip1.Items.AddRange(New ToolStripItem() {tsmi選択項目の削除})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New Size(177, 26)
        ' 
        ' tsmi選択項目の削除
        ' 
        tsmi選択項目の削除.Name = "tsmi選択項目の削除"
        tsmi選択項目の削除.Size = New Size(176, 22)
        tsmi選択項目の削除.Text = "選択項目の削除"
        ' 
        ' btn削除
        ' 
        btn削除.BackColor = Color.LightGray
        btn削除.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        btn削除.Location = New Point(138, 43)
        btn削除.Name = "btn削除"
        btn削除.Size = New Size(120, 40)
        btn削除.TabIndex = 2
        btn削除.Text = "削除"
        btn削除.UseVisualStyleBackColor = False
        ' 
        ' btn閉じる
        ' 
        btn閉じる.BackColor = Color.LightGray
        btn閉じる.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        btn閉じる.Location = New Point(264, 43)
        btn閉じる.Name = "btn閉じる"
        btn閉じる.Size = New Size(120, 40)
        btn閉じる.TabIndex = 3
        btn閉じる.Text = "閉じる"
        btn閉じる.UseVisualStyleBackColor = False
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("MS UI Gothic", 13.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label1.Location = New Point(368, 9)
        Label1.Name = "Label1"
        Label1.Size = New Size(110, 24)
        Label1.TabIndex = 4
        Label1.Text = "送信履歴"
        ' 
        ' btn選択
        ' 
        btn選択.BackColor = Color.LightGray
        btn選択.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        btn選択.Location = New Point(12, 43)
        btn選択.Name = "btn選択"
        btn選択.Size = New Size(120, 40)
        btn選択.TabIndex = 5
        btn選択.Text = "選択"
        btn選択.UseVisualStyleBackColor = False
        ' 
        ' Form4
        ' 
        AutoScaleDimensions = New SizeF(8F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.LightBlue
        ClientSize = New Size(882, 507)
        Controls.Add(btn選択)
        Controls.Add(Label1)
        Controls.Add(btn閉じる)
        Controls.Add(btn削除)
        Controls.Add(lv送信履歴一覧)
        FormBorderStyle = FormBorderStyle.None
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Form4"
        Text = "送信履歴"
        ContextMenuStrip1.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents lv送信履歴一覧 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents tsmi選択項目の削除 As ToolStripMenuItem
    Friend WithEvents btn削除 As Button
    Friend WithEvents btn閉じる As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents btn選択 As Button
End Class
End Namespace
