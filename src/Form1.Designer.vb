<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.source_box = New System.Windows.Forms.TextBox()
        Me.result_box = New System.Windows.Forms.TextBox()
        Me.engine_box = New System.Windows.Forms.ComboBox()
        Me.from_box = New System.Windows.Forms.ComboBox()
        Me.to_box = New System.Windows.Forms.ComboBox()
        Me.trans_button = New System.Windows.Forms.Button()
        Me.mini_button = New System.Windows.Forms.Button()
        Me.lock_check = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'source_box
        '
        Me.source_box.Location = New System.Drawing.Point(12, 40)
        Me.source_box.Multiline = True
        Me.source_box.Name = "source_box"
        Me.source_box.Size = New System.Drawing.Size(460, 120)
        Me.source_box.TabIndex = 4
        '
        'result_box
        '
        Me.result_box.Location = New System.Drawing.Point(12, 170)
        Me.result_box.Multiline = True
        Me.result_box.Name = "result_box"
        Me.result_box.ReadOnly = True
        Me.result_box.Size = New System.Drawing.Size(460, 120)
        Me.result_box.TabIndex = 5
        '
        'engine_box
        '
        Me.engine_box.DisplayMember = "engine_name"
        Me.engine_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.engine_box.Location = New System.Drawing.Point(12, 12)
        Me.engine_box.Name = "engine_box"
        Me.engine_box.Size = New System.Drawing.Size(100, 20)
        Me.engine_box.TabIndex = 0
        '
        'from_box
        '
        Me.from_box.DisplayMember = "show_name"
        Me.from_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.from_box.Location = New System.Drawing.Point(120, 12)
        Me.from_box.Name = "from_box"
        Me.from_box.Size = New System.Drawing.Size(80, 20)
        Me.from_box.TabIndex = 1
        '
        'to_box
        '
        Me.to_box.DisplayMember = "show_name"
        Me.to_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.to_box.Location = New System.Drawing.Point(208, 12)
        Me.to_box.Name = "to_box"
        Me.to_box.Size = New System.Drawing.Size(80, 20)
        Me.to_box.TabIndex = 2
        '
        'trans_button
        '
        Me.trans_button.Location = New System.Drawing.Point(296, 10)
        Me.trans_button.Name = "trans_button"
        Me.trans_button.Size = New System.Drawing.Size(60, 23)
        Me.trans_button.TabIndex = 3
        Me.trans_button.Text = "翻译"
        '
        'mini_button
        '
        Me.mini_button.Location = New System.Drawing.Point(362, 10)
        Me.mini_button.Name = "mini_button"
        Me.mini_button.Size = New System.Drawing.Size(50, 23)
        Me.mini_button.TabIndex = 6
        Me.mini_button.Text = "迷你"
        '
        'lock_check
        '
        Me.lock_check.Location = New System.Drawing.Point(418, 12)
        Me.lock_check.Name = "lock_check"
        Me.lock_check.Size = New System.Drawing.Size(60, 20)
        Me.lock_check.TabIndex = 7
        Me.lock_check.Text = "锁定"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 302)
        Me.Controls.Add(Me.source_box)
        Me.Controls.Add(Me.result_box)
        Me.Controls.Add(Me.engine_box)
        Me.Controls.Add(Me.from_box)
        Me.Controls.Add(Me.to_box)
        Me.Controls.Add(Me.trans_button)
        Me.Controls.Add(Me.mini_button)
        Me.Controls.Add(Me.lock_check)
        Me.Name = "Form1"
        Me.Text = "testzhuaqu"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents source_box As System.Windows.Forms.TextBox
    Friend WithEvents result_box As System.Windows.Forms.TextBox
    Friend WithEvents engine_box As System.Windows.Forms.ComboBox
    Friend WithEvents from_box As System.Windows.Forms.ComboBox
    Friend WithEvents to_box As System.Windows.Forms.ComboBox
    Friend WithEvents trans_button As System.Windows.Forms.Button
    Friend WithEvents mini_button As System.Windows.Forms.Button
    Friend WithEvents lock_check As System.Windows.Forms.CheckBox
End Class
