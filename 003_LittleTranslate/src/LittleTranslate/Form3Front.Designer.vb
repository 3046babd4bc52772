Namespace LittleTranslate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3Front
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
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        Label5 = New Label()
        Label6 = New Label()
        Label7 = New Label()
        tx送信メールサーバー = New TextBox()
        tx送信ポート = New TextBox()
        tx受信メールサーバー = New TextBox()
        tx受信ポート = New TextBox()
        tx認証アカウント = New TextBox()
        tx認証パスワード = New TextBox()
        cbSSL送信 = New CheckBox()
        cbSSL受信 = New CheckBox()
        btnOK = New Button()
        btnキャンセル = New Button()
        btn用語集登録 = New Button()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("MS UI Gothic", 13.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label1.Location = New Point(200, 9)
        Label1.Name = "Label1"
        Label1.Size = New Size(60, 24)
        Label1.TabIndex = 0
        Label1.Text = "設定"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(24, 53)
        Label2.Name = "Label2"
        Label2.Size = New Size(130, 15)
        Label2.TabIndex = 1
        Label2.Text = "送信メールサーバー"
        ' 
        ' tx送信メールサーバー
        ' 
        tx送信メールサーバー.Location = New Point(170, 50)
        tx送信メールサーバー.Name = "tx送信メールサーバー"
        tx送信メールサーバー.Size = New Size(260, 22)
        tx送信メールサーバー.TabIndex = 2
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(24, 87)
        Label3.Name = "Label3"
        Label3.Size = New Size(130, 15)
        Label3.TabIndex = 3
        Label3.Text = "送信ポート"
        ' 
        ' tx送信ポート
        ' 
        tx送信ポート.Location = New Point(170, 84)
        tx送信ポート.Name = "tx送信ポート"
        tx送信ポート.Size = New Size(260, 22)
        tx送信ポート.TabIndex = 4
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(24, 121)
        Label4.Name = "Label4"
        Label4.Size = New Size(130, 15)
        Label4.TabIndex = 5
        Label4.Text = "受信メールサーバー"
        ' 
        ' tx受信メールサーバー
        ' 
        tx受信メールサーバー.Location = New Point(170, 118)
        tx受信メールサーバー.Name = "tx受信メールサーバー"
        tx受信メールサーバー.Size = New Size(260, 22)
        tx受信メールサーバー.TabIndex = 6
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(24, 155)
        Label5.Name = "Label5"
        Label5.Size = New Size(130, 15)
        Label5.TabIndex = 7
        Label5.Text = "受信ポート"
        ' 
        ' tx受信ポート
        ' 
        tx受信ポート.Location = New Point(170, 152)
        tx受信ポート.Name = "tx受信ポート"
        tx受信ポート.Size = New Size(260, 22)
        tx受信ポート.TabIndex = 8
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(24, 189)
        Label6.Name = "Label6"
        Label6.Size = New Size(130, 15)
        Label6.TabIndex = 9
        Label6.Text = "認証アカウント"
        ' 
        ' tx認証アカウント
        ' 
        tx認証アカウント.Location = New Point(170, 186)
        tx認証アカウント.Name = "tx認証アカウント"
        tx認証アカウント.Size = New Size(260, 22)
        tx認証アカウント.TabIndex = 10
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(24, 223)
        Label7.Name = "Label7"
        Label7.Size = New Size(130, 15)
        Label7.TabIndex = 11
        Label7.Text = "認証パスワード"
        ' 
        ' tx認証パスワード
        ' 
        tx認証パスワード.Location = New Point(170, 220)
        tx認証パスワード.Name = "tx認証パスワード"
        tx認証パスワード.Size = New Size(260, 22)
        tx認証パスワード.TabIndex = 12
        tx認証パスワード.UseSystemPasswordChar = True
        ' 
        ' cbSSL送信
        ' 
        cbSSL送信.AutoSize = True
        cbSSL送信.Location = New Point(170, 254)
        cbSSL送信.Name = "cbSSL送信"
        cbSSL送信.Size = New Size(200, 19)
        cbSSL送信.TabIndex = 13
        cbSSL送信.Text = "送信に SSL を使用する"
        cbSSL送信.UseVisualStyleBackColor = True
        ' 
        ' cbSSL受信
        ' 
        cbSSL受信.AutoSize = True
        cbSSL受信.Location = New Point(170, 282)
        cbSSL受信.Name = "cbSSL受信"
        cbSSL受信.Size = New Size(200, 19)
        cbSSL受信.TabIndex = 14
        cbSSL受信.Text = "受信に SSL を使用する"
        cbSSL受信.UseVisualStyleBackColor = True
        ' 
        ' btnOK
        ' 
        btnOK.BackColor = Color.LightGray
        btnOK.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        btnOK.Location = New Point(24, 320)
        btnOK.Name = "btnOK"
        btnOK.Size = New Size(120, 40)
        btnOK.TabIndex = 15
        btnOK.Text = "ＯＫ"
        btnOK.UseVisualStyleBackColor = False
        ' 
        ' btnキャンセル
        ' 
        btnキャンセル.BackColor = Color.LightGray
        btnキャンセル.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        btnキャンセル.Location = New Point(160, 320)
        btnキャンセル.Name = "btnキャンセル"
        btnキャンセル.Size = New Size(120, 40)
        btnキャンセル.TabIndex = 16
        btnキャンセル.Text = "キャンセル"
        btnキャンセル.UseVisualStyleBackColor = False
        ' 
        ' btn用語集登録
        ' 
        btn用語集登録.BackColor = Color.LightGray
        btn用語集登録.Font = New Font("MS UI Gothic", 10.2F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        btn用語集登録.Location = New Point(296, 320)
        btn用語集登録.Name = "btn用語集登録"
        btn用語集登録.Size = New Size(120, 40)
        btn用語集登録.TabIndex = 17
        btn用語集登録.Text = "用語集登録"
        btn用語集登録.UseVisualStyleBackColor = False
        ' 
        ' Form3Front
        ' 
        AutoScaleDimensions = New SizeF(8F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.LightBlue
        ClientSize = New Size(456, 376)
        Controls.Add(btn用語集登録)
        Controls.Add(btnキャンセル)
        Controls.Add(btnOK)
        Controls.Add(cbSSL受信)
        Controls.Add(cbSSL送信)
        Controls.Add(tx認証パスワード)
        Controls.Add(tx認証アカウント)
        Controls.Add(tx受信ポート)
        Controls.Add(tx受信メールサーバー)
        Controls.Add(tx送信ポート)
        Controls.Add(tx送信メールサーバー)
        Controls.Add(Label7)
        Controls.Add(Label6)
        Controls.Add(Label5)
        Controls.Add(Label4)
        Controls.Add(Label3)
        Controls.Add(Label2)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "Form3Front"
        Text = "設定"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents tx送信メールサーバー As TextBox
    Friend WithEvents tx送信ポート As TextBox
    Friend WithEvents tx受信メールサーバー As TextBox
    Friend WithEvents tx受信ポート As TextBox
    Friend WithEvents tx認証アカウント As TextBox
    Friend WithEvents tx認証パスワード As TextBox
    Friend WithEvents cbSSL送信 As CheckBox
    Friend WithEvents cbSSL受信 As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnキャンセル As Button
    Friend WithEvents btn用語集登録 As Button
End Class
End Namespace
