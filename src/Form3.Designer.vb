<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonU = New System.Windows.Forms.Button()
        Me.ButtonD = New System.Windows.Forms.Button()
        Me.Button_Bottom = New System.Windows.Forms.Button()
        Me.Button_Top = New System.Windows.Forms.Button()
        Me.ButtonD5 = New System.Windows.Forms.Button()
        Me.ButtonU5 = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(16, 408)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "1P"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(74, -10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(278, 500)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(16, 437)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(40, 23)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "2P"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 226)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 21)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "001"
        '
        'ButtonU
        '
        Me.ButtonU.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonU.ForeColor = System.Drawing.Color.Black
        Me.ButtonU.Location = New System.Drawing.Point(9, 200)
        Me.ButtonU.Name = "ButtonU"
        Me.ButtonU.Size = New System.Drawing.Size(56, 23)
        Me.ButtonU.TabIndex = 4
        Me.ButtonU.Text = "+1"
        Me.ButtonU.UseVisualStyleBackColor = True
        '
        'ButtonD
        '
        Me.ButtonD.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonD.ForeColor = System.Drawing.Color.Black
        Me.ButtonD.Location = New System.Drawing.Point(9, 250)
        Me.ButtonD.Name = "ButtonD"
        Me.ButtonD.Size = New System.Drawing.Size(56, 23)
        Me.ButtonD.TabIndex = 5
        Me.ButtonD.Text = "-1"
        Me.ButtonD.UseVisualStyleBackColor = True
        '
        'Button_Bottom
        '
        Me.Button_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Bottom.ForeColor = System.Drawing.Color.Black
        Me.Button_Bottom.Location = New System.Drawing.Point(9, 308)
        Me.Button_Bottom.Name = "Button_Bottom"
        Me.Button_Bottom.Size = New System.Drawing.Size(56, 23)
        Me.Button_Bottom.TabIndex = 6
        Me.Button_Bottom.Text = "最初"
        Me.Button_Bottom.UseVisualStyleBackColor = True
        '
        'Button_Top
        '
        Me.Button_Top.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Top.ForeColor = System.Drawing.Color.Black
        Me.Button_Top.Location = New System.Drawing.Point(9, 142)
        Me.Button_Top.Name = "Button_Top"
        Me.Button_Top.Size = New System.Drawing.Size(56, 23)
        Me.Button_Top.TabIndex = 6
        Me.Button_Top.Text = "最後"
        Me.Button_Top.UseVisualStyleBackColor = True
        '
        'ButtonD5
        '
        Me.ButtonD5.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonD5.ForeColor = System.Drawing.Color.Black
        Me.ButtonD5.Location = New System.Drawing.Point(9, 279)
        Me.ButtonD5.Name = "ButtonD5"
        Me.ButtonD5.Size = New System.Drawing.Size(56, 23)
        Me.ButtonD5.TabIndex = 5
        Me.ButtonD5.Text = "-5"
        Me.ButtonD5.UseVisualStyleBackColor = True
        '
        'ButtonU5
        '
        Me.ButtonU5.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonU5.ForeColor = System.Drawing.Color.Black
        Me.ButtonU5.Location = New System.Drawing.Point(9, 171)
        Me.ButtonU5.Name = "ButtonU5"
        Me.ButtonU5.Size = New System.Drawing.Size(56, 23)
        Me.ButtonU5.TabIndex = 4
        Me.ButtonU5.Text = "+5"
        Me.ButtonU5.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(339, 472)
        Me.Controls.Add(Me.Button_Top)
        Me.Controls.Add(Me.Button_Bottom)
        Me.Controls.Add(Me.ButtonD5)
        Me.Controls.Add(Me.ButtonD)
        Me.Controls.Add(Me.ButtonU5)
        Me.Controls.Add(Me.ButtonU)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form3"
        Me.Text = "出力データ確認"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonU As System.Windows.Forms.Button
    Friend WithEvents ButtonD As System.Windows.Forms.Button
    Friend WithEvents Button_Bottom As System.Windows.Forms.Button
    Friend WithEvents Button_Top As System.Windows.Forms.Button
    Friend WithEvents ButtonD5 As System.Windows.Forms.Button
    Friend WithEvents ButtonU5 As System.Windows.Forms.Button
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
