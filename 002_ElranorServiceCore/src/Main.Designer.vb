<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.BtnInstall = New System.Windows.Forms.Button()
        Me.BtnUnInstall = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnREstart = New System.Windows.Forms.Button()
        Me.BtnStart = New System.Windows.Forms.Button()
        Me.BtnStop = New System.Windows.Forms.Button()
        Me.TxtStatu = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnInstall
        '
        Me.BtnInstall.Location = New System.Drawing.Point(261, 12)
        Me.BtnInstall.Name = "BtnInstall"
        Me.BtnInstall.Size = New System.Drawing.Size(89, 23)
        Me.BtnInstall.TabIndex = 5
        Me.BtnInstall.Text = "Install"
        Me.BtnInstall.UseVisualStyleBackColor = True
        Me.BtnInstall.Visible = False
        '
        'BtnUnInstall
        '
        Me.BtnUnInstall.Location = New System.Drawing.Point(356, 12)
        Me.BtnUnInstall.Name = "BtnUnInstall"
        Me.BtnUnInstall.Size = New System.Drawing.Size(81, 23)
        Me.BtnUnInstall.TabIndex = 10
        Me.BtnUnInstall.Text = "Un Install"
        Me.BtnUnInstall.UseVisualStyleBackColor = True
        Me.BtnUnInstall.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(11, 128)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(461, 23)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "Settings"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(12, 191)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(461, 23)
        Me.Button4.TabIndex = 15
        Me.Button4.Text = "About"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(12, 222)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(461, 23)
        Me.Button5.TabIndex = 20
        Me.Button5.Text = "Exit"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Corbel", 25.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(89, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label2.Size = New System.Drawing.Size(355, 46)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "------------------------------"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(14, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(69, 52)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Corbel", 25.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(4, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label1.Size = New System.Drawing.Size(487, 1)
        Me.Label1.TabIndex = 21
        '
        'BtnREstart
        '
        Me.BtnREstart.Location = New System.Drawing.Point(12, 159)
        Me.BtnREstart.Name = "BtnREstart"
        Me.BtnREstart.Size = New System.Drawing.Size(270, 23)
        Me.BtnREstart.TabIndex = 22
        Me.BtnREstart.Text = "Restart"
        Me.BtnREstart.UseVisualStyleBackColor = True
        '
        'BtnStart
        '
        Me.BtnStart.Location = New System.Drawing.Point(288, 159)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(89, 23)
        Me.BtnStart.TabIndex = 23
        Me.BtnStart.Text = "Start"
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'BtnStop
        '
        Me.BtnStop.Location = New System.Drawing.Point(383, 159)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(89, 23)
        Me.BtnStop.TabIndex = 24
        Me.BtnStop.Text = "Stop"
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'TxtStatu
        '
        Me.TxtStatu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtStatu.BackColor = System.Drawing.Color.White
        Me.TxtStatu.Font = New System.Drawing.Font("Corbel", 25.0!, System.Drawing.FontStyle.Bold)
        Me.TxtStatu.Location = New System.Drawing.Point(171, 273)
        Me.TxtStatu.Name = "TxtStatu"
        Me.TxtStatu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TxtStatu.Size = New System.Drawing.Size(317, 46)
        Me.TxtStatu.TabIndex = 25
        Me.TxtStatu.Text = "-----"
        Me.TxtStatu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("Corbel", 25.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(14, 271)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 46)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Status :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Corbel", 25.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(7, 262)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label4.Size = New System.Drawing.Size(487, 1)
        Me.Label4.TabIndex = 27
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(500, 324)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtStatu)
        Me.Controls.Add(Me.BtnStop)
        Me.Controls.Add(Me.BtnStart)
        Me.Controls.Add(Me.BtnREstart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.BtnUnInstall)
        Me.Controls.Add(Me.BtnInstall)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents BtnInstall As System.Windows.Forms.Button
    Public WithEvents BtnUnInstall As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents BtnREstart As System.Windows.Forms.Button
    Public WithEvents BtnStart As System.Windows.Forms.Button
    Public WithEvents BtnStop As System.Windows.Forms.Button
    Public WithEvents TxtStatu As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
End Class
