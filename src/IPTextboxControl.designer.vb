<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IPTextBoxControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbPiriod3 = New System.Windows.Forms.Label
        Me.lbPiriod2 = New System.Windows.Forms.Label
        Me.lbPiriod1 = New System.Windows.Forms.Label
        Me.txtIP1 = New System.Windows.Forms.TextBox
        Me.txtIP4 = New System.Windows.Forms.TextBox
        Me.txtIP3 = New System.Windows.Forms.TextBox
        Me.txtIP2 = New System.Windows.Forms.TextBox
        Me.txtAll = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lbPiriod3
        '
        Me.lbPiriod3.AutoSize = True
        Me.lbPiriod3.BackColor = System.Drawing.SystemColors.Window
        Me.lbPiriod3.Location = New System.Drawing.Point(111, 6)
        Me.lbPiriod3.Name = "lbPiriod3"
        Me.lbPiriod3.Size = New System.Drawing.Size(7, 12)
        Me.lbPiriod3.TabIndex = 23
        Me.lbPiriod3.Text = "."
        '
        'lbPiriod2
        '
        Me.lbPiriod2.AutoSize = True
        Me.lbPiriod2.BackColor = System.Drawing.SystemColors.Window
        Me.lbPiriod2.Location = New System.Drawing.Point(72, 6)
        Me.lbPiriod2.Name = "lbPiriod2"
        Me.lbPiriod2.Size = New System.Drawing.Size(7, 12)
        Me.lbPiriod2.TabIndex = 21
        Me.lbPiriod2.Text = "."
        '
        'lbPiriod1
        '
        Me.lbPiriod1.AutoSize = True
        Me.lbPiriod1.BackColor = System.Drawing.SystemColors.Window
        Me.lbPiriod1.Location = New System.Drawing.Point(33, 6)
        Me.lbPiriod1.Name = "lbPiriod1"
        Me.lbPiriod1.Size = New System.Drawing.Size(7, 12)
        Me.lbPiriod1.TabIndex = 18
        Me.lbPiriod1.Text = "."
        '
        'txtIP1
        '
        Me.txtIP1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtIP1.Location = New System.Drawing.Point(3, 5)
        Me.txtIP1.MaxLength = 3
        Me.txtIP1.Name = "txtIP1"
        Me.txtIP1.Size = New System.Drawing.Size(30, 12)
        Me.txtIP1.TabIndex = 19
        Me.txtIP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP4
        '
        Me.txtIP4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtIP4.Location = New System.Drawing.Point(119, 5)
        Me.txtIP4.MaxLength = 3
        Me.txtIP4.Name = "txtIP4"
        Me.txtIP4.Size = New System.Drawing.Size(30, 12)
        Me.txtIP4.TabIndex = 24
        Me.txtIP4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP3
        '
        Me.txtIP3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtIP3.Location = New System.Drawing.Point(80, 5)
        Me.txtIP3.MaxLength = 3
        Me.txtIP3.Name = "txtIP3"
        Me.txtIP3.Size = New System.Drawing.Size(30, 12)
        Me.txtIP3.TabIndex = 22
        Me.txtIP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP2
        '
        Me.txtIP2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtIP2.Location = New System.Drawing.Point(41, 5)
        Me.txtIP2.MaxLength = 3
        Me.txtIP2.Name = "txtIP2"
        Me.txtIP2.Size = New System.Drawing.Size(30, 12)
        Me.txtIP2.TabIndex = 20
        Me.txtIP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAll
        '
        Me.txtAll.BackColor = System.Drawing.SystemColors.Window
        Me.txtAll.Location = New System.Drawing.Point(1, 1)
        Me.txtAll.Name = "txtAll"
        Me.txtAll.ReadOnly = True
        Me.txtAll.Size = New System.Drawing.Size(150, 19)
        Me.txtAll.TabIndex = 25
        Me.txtAll.TabStop = False
        '
        'IPTextBoxControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lbPiriod3)
        Me.Controls.Add(Me.lbPiriod2)
        Me.Controls.Add(Me.lbPiriod1)
        Me.Controls.Add(Me.txtIP1)
        Me.Controls.Add(Me.txtIP4)
        Me.Controls.Add(Me.txtIP3)
        Me.Controls.Add(Me.txtIP2)
        Me.Controls.Add(Me.txtAll)
        Me.MaximumSize = New System.Drawing.Size(151, 21)
        Me.MinimumSize = New System.Drawing.Size(151, 21)
        Me.Name = "IPTextBoxControl"
        Me.Size = New System.Drawing.Size(151, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbPiriod3 As System.Windows.Forms.Label
    Friend WithEvents lbPiriod2 As System.Windows.Forms.Label
    Friend WithEvents lbPiriod1 As System.Windows.Forms.Label
    Friend WithEvents txtIP1 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAll As System.Windows.Forms.TextBox

End Class
