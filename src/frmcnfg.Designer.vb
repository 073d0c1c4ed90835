Partial Class frmcnfg
    Inherits System.Windows.Forms.Form

    'フォームによってオーバーライドされ、コンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents g1 As System.Windows.Forms.RadioButton
    Friend WithEvents g2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents C1 As System.Windows.Forms.CheckBox
    Friend WithEvents C2 As System.Windows.Forms.CheckBox
    Friend WithEvents C3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents re1 As System.Windows.Forms.TextBox
    Friend WithEvents re2 As System.Windows.Forms.TextBox
    Friend WithEvents re3 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.g2 = New System.Windows.Forms.RadioButton
        Me.g1 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.C3 = New System.Windows.Forms.CheckBox
        Me.C2 = New System.Windows.Forms.CheckBox
        Me.C1 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.re1 = New System.Windows.Forms.TextBox
        Me.re2 = New System.Windows.Forms.TextBox
        Me.re3 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(312, 312)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 32)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(216, 312)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 32)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "リセット"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.g2)
        Me.GroupBox1.Controls.Add(Me.g1)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 88)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "重力加速度"
        '
        'g2
        '
        Me.g2.Location = New System.Drawing.Point(8, 56)
        Me.g2.Name = "g2"
        Me.g2.Size = New System.Drawing.Size(152, 24)
        Me.g2.TabIndex = 1
        Me.g2.Text = "月　　　　 　　　2(px/ds^2)"
        '
        'g1
        '
        Me.g1.Checked = True
        Me.g1.Location = New System.Drawing.Point(8, 24)
        Me.g1.Name = "g1"
        Me.g1.Size = New System.Drawing.Size(152, 24)
        Me.g1.TabIndex = 0
        Me.g1.TabStop = True
        Me.g1.Text = "イセルハーサ　10(px/ds^2)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.re3)
        Me.GroupBox2.Controls.Add(Me.re2)
        Me.GroupBox2.Controls.Add(Me.re1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.C3)
        Me.GroupBox2.Controls.Add(Me.C2)
        Me.GroupBox2.Controls.Add(Me.C1)
        Me.GroupBox2.Location = New System.Drawing.Point(248, 32)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 232)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "登場キャラ"
        '
        'C3
        '
        Me.C3.Location = New System.Drawing.Point(16, 120)
        Me.C3.Name = "C3"
        Me.C3.Size = New System.Drawing.Size(72, 24)
        Me.C3.TabIndex = 2
        Me.C3.Text = "ディーナ"
        '
        'C2
        '
        Me.C2.Location = New System.Drawing.Point(16, 80)
        Me.C2.Name = "C2"
        Me.C2.Size = New System.Drawing.Size(72, 24)
        Me.C2.TabIndex = 1
        Me.C2.Text = "レイシア"
        '
        'C1
        '
        Me.C1.Checked = True
        Me.C1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.C1.Location = New System.Drawing.Point(16, 40)
        Me.C1.Name = "C1"
        Me.C1.Size = New System.Drawing.Size(80, 24)
        Me.C1.TabIndex = 0
        Me.C1.Text = "フローラ"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(112, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "床との反発係数"
        '
        're1
        '
        Me.re1.Location = New System.Drawing.Point(128, 40)
        Me.re1.Name = "re1"
        Me.re1.Size = New System.Drawing.Size(32, 19)
        Me.re1.TabIndex = 4
        Me.re1.Text = "0.95"
        '
        're2
        '
        Me.re2.Enabled = False
        Me.re2.Location = New System.Drawing.Point(128, 80)
        Me.re2.Name = "re2"
        Me.re2.Size = New System.Drawing.Size(32, 19)
        Me.re2.TabIndex = 5
        Me.re2.Text = "0.90"
        '
        're3
        '
        Me.re3.Enabled = False
        Me.re3.Location = New System.Drawing.Point(128, 120)
        Me.re3.Name = "re3"
        Me.re3.Size = New System.Drawing.Size(32, 19)
        Me.re3.TabIndex = 6
        Me.re3.Text = "0.93"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(408, 312)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(80, 32)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "キャンセル"
        '
        'frmcnfg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(512, 358)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmcnfg"
        Me.Text = "frmcnfg"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
