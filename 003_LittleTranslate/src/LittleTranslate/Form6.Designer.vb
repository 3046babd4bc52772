Namespace LittleTranslate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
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
        pbメール受信中 = New System.Windows.Forms.ProgressBar()
        lbメッセージ = New Label()
        SuspendLayout()
        ' 
        ' pbメール受信中
        ' 
        pbメール受信中.BackColor = SystemColors.Control
        pbメール受信中.ForeColor = Color.FromArgb(CByte(128), CByte(128), CByte(255))
        pbメール受信中.Location = New Point(31, 56)
        pbメール受信中.Name = "pbメール受信中"
        pbメール受信中.Size = New Size(239, 22)
        pbメール受信中.TabIndex = 1
        ' 
        ' lbメッセージ
        ' 
        lbメッセージ.AutoSize = True
        lbメッセージ.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        lbメッセージ.Location = New Point(28, 27)
        lbメッセージ.Name = "lbメッセージ"
        lbメッセージ.Size = New Size(74, 17)
        lbメッセージ.TabIndex = 2
        lbメッセージ.Text = "処理中..."
        lbメッセージ.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Form6
        ' 
        AutoScaleDimensions = New SizeF(8F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.LightBlue
        ClientSize = New Size(303, 126)
        Controls.Add(lbメッセージ)
        Controls.Add(pbメール受信中)
        FormBorderStyle = FormBorderStyle.None
        Name = "Form6"
        Text = "処理中表示"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents pbメール受信中 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbメッセージ As Label
End Class
End Namespace
