Namespace Sql
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SqlCSDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RBAttachedDB = New System.Windows.Forms.RadioButton()
        Me.RBServerDB = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnDBBrows = New System.Windows.Forms.Button()
        Me.TxtDBPath = New System.Windows.Forms.TextBox()
        Me.CBDataBaseName = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CBSqlLoginMode = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TxtSqlPassWord = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBServerName = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtSqlUserName = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RBAttachedDB)
        Me.GroupBox2.Controls.Add(Me.RBServerDB)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.BtnDBBrows)
        Me.GroupBox2.Controls.Add(Me.TxtDBPath)
        Me.GroupBox2.Controls.Add(Me.CBDataBaseName)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 140)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(442, 78)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "DataBase"
        '
        'RBAttachedDB
        '
        Me.RBAttachedDB.AutoSize = True
        Me.RBAttachedDB.Location = New System.Drawing.Point(9, 50)
        Me.RBAttachedDB.Name = "RBAttachedDB"
        Me.RBAttachedDB.Size = New System.Drawing.Size(73, 17)
        Me.RBAttachedDB.TabIndex = 55
        Me.RBAttachedDB.TabStop = True
        Me.RBAttachedDB.Text = "Attach DB"
        Me.RBAttachedDB.UseVisualStyleBackColor = True
        '
        'RBServerDB
        '
        Me.RBServerDB.AutoSize = True
        Me.RBServerDB.Checked = True
        Me.RBServerDB.Location = New System.Drawing.Point(9, 24)
        Me.RBServerDB.Name = "RBServerDB"
        Me.RBServerDB.Size = New System.Drawing.Size(70, 17)
        Me.RBServerDB.TabIndex = 40
        Me.RBServerDB.TabStop = True
        Me.RBServerDB.Text = "Select DB"
        Me.RBServerDB.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(356, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 23)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "تحديث"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'BtnDBBrows
        '
        Me.BtnDBBrows.Enabled = False
        Me.BtnDBBrows.Location = New System.Drawing.Point(356, 46)
        Me.BtnDBBrows.Name = "BtnDBBrows"
        Me.BtnDBBrows.Size = New System.Drawing.Size(60, 23)
        Me.BtnDBBrows.TabIndex = 65
        Me.BtnDBBrows.Text = "استعراض"
        Me.BtnDBBrows.UseVisualStyleBackColor = True
        '
        'TxtDBPath
        '
        Me.TxtDBPath.Enabled = False
        Me.TxtDBPath.Location = New System.Drawing.Point(103, 49)
        Me.TxtDBPath.Name = "TxtDBPath"
        Me.TxtDBPath.Size = New System.Drawing.Size(247, 20)
        Me.TxtDBPath.TabIndex = 60
        '
        'CBDataBaseName
        '
        Me.CBDataBaseName.FormattingEnabled = True
        Me.CBDataBaseName.Location = New System.Drawing.Point(103, 21)
        Me.CBDataBaseName.Name = "CBDataBaseName"
        Me.CBDataBaseName.Size = New System.Drawing.Size(247, 21)
        Me.CBDataBaseName.TabIndex = 45
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.CBSqlLoginMode)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.TxtSqlPassWord)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CBServerName)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TxtSqlUserName)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(443, 117)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Login Mode"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(353, 17)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(77, 23)
        Me.Button4.TabIndex = 18
        Me.Button4.Text = "Local Server"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'CBSqlLoginMode
        '
        Me.CBSqlLoginMode.AutoSize = True
        Me.CBSqlLoginMode.Location = New System.Drawing.Point(6, 48)
        Me.CBSqlLoginMode.Name = "CBSqlLoginMode"
        Me.CBSqlLoginMode.Size = New System.Drawing.Size(118, 17)
        Me.CBSqlLoginMode.TabIndex = 20
        Me.CBSqlLoginMode.Text = "Use Sql Login Mode"
        Me.CBSqlLoginMode.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(288, 17)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(60, 23)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Refresh"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TxtSqlPassWord
        '
        Me.TxtSqlPassWord.Enabled = False
        Me.TxtSqlPassWord.Location = New System.Drawing.Point(99, 92)
        Me.TxtSqlPassWord.Name = "TxtSqlPassWord"
        Me.TxtSqlPassWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSqlPassWord.Size = New System.Drawing.Size(328, 20)
        Me.TxtSqlPassWord.TabIndex = 35
        Me.TxtSqlPassWord.UseSystemPasswordChar = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "User Pass"
        '
        'CBServerName
        '
        Me.CBServerName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CBServerName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CBServerName.FormattingEnabled = True
        Me.CBServerName.ItemHeight = 13
        Me.CBServerName.Location = New System.Drawing.Point(99, 19)
        Me.CBServerName.Name = "CBServerName"
        Me.CBServerName.Size = New System.Drawing.Size(175, 21)
        Me.CBServerName.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "User Name"
        '
        'TxtSqlUserName
        '
        Me.TxtSqlUserName.Enabled = False
        Me.TxtSqlUserName.Location = New System.Drawing.Point(99, 68)
        Me.TxtSqlUserName.Name = "TxtSqlUserName"
        Me.TxtSqlUserName.Size = New System.Drawing.Size(328, 20)
        Me.TxtSqlUserName.TabIndex = 30
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(10, 233)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(443, 1)
        Me.Panel1.TabIndex = 91
        '
        'Button9
        '
        Me.Button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button9.Location = New System.Drawing.Point(376, 243)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 23)
        Me.Button9.TabIndex = 93
        Me.Button9.Text = "Exit"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button8.Location = New System.Drawing.Point(295, 243)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 23)
        Me.Button8.TabIndex = 92
        Me.Button8.Text = "Save"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button7.Location = New System.Drawing.Point(7, 244)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(112, 23)
        Me.Button7.TabIndex = 111
        Me.Button7.Text = "Test Connection"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'SqlCSDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(458, 274)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "SqlCSDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ضبط جملة الاتصال مع قاعدة البيانات"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RBAttachedDB As System.Windows.Forms.RadioButton
    Friend WithEvents RBServerDB As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnDBBrows As System.Windows.Forms.Button
    Friend WithEvents TxtDBPath As System.Windows.Forms.TextBox
    Friend WithEvents CBDataBaseName As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CBSqlLoginMode As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TxtSqlPassWord As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBServerName As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtSqlUserName As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
End Class
End Namespace
