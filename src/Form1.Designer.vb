<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PicBox = New System.Windows.Forms.PictureBox()
        Me.Encrypt = New System.Windows.Forms.TextBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonUp = New System.Windows.Forms.Button()
        Me.ButtonLeft = New System.Windows.Forms.Button()
        Me.ButtonRight = New System.Windows.Forms.Button()
        Me.ButtonDown = New System.Windows.Forms.Button()
        Me.followLeftButton = New System.Windows.Forms.Button()
        Me.followRightButton = New System.Windows.Forms.Button()
        Me.randomMaze = New System.Windows.Forms.Button()
        Me.rowBox = New System.Windows.Forms.TextBox()
        Me.colBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cheatButton = New System.Windows.Forms.Button()
        CType(Me.PicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1217, 199)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Draw"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PicBox
        '
        Me.PicBox.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.PicBox.Location = New System.Drawing.Point(37, 12)
        Me.PicBox.Name = "PicBox"
        Me.PicBox.Size = New System.Drawing.Size(707, 565)
        Me.PicBox.TabIndex = 1
        Me.PicBox.TabStop = False
        '
        'Encrypt
        '
        Me.Encrypt.BackColor = System.Drawing.SystemColors.Menu
        Me.Encrypt.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.Encrypt.Location = New System.Drawing.Point(46, 595)
        Me.Encrypt.Multiline = True
        Me.Encrypt.Name = "Encrypt"
        Me.Encrypt.Size = New System.Drawing.Size(341, 305)
        Me.Encrypt.TabIndex = 2
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Location = New System.Drawing.Point(1138, 0)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(75, 23)
        Me.ButtonHelp.TabIndex = 4
        Me.ButtonHelp.Text = "HELP"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonUp
        '
        Me.ButtonUp.Location = New System.Drawing.Point(1241, 74)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(22, 23)
        Me.ButtonUp.TabIndex = 5
        Me.ButtonUp.Text = "^"
        Me.ButtonUp.UseVisualStyleBackColor = True
        '
        'ButtonLeft
        '
        Me.ButtonLeft.Location = New System.Drawing.Point(1206, 90)
        Me.ButtonLeft.Name = "ButtonLeft"
        Me.ButtonLeft.Size = New System.Drawing.Size(26, 23)
        Me.ButtonLeft.TabIndex = 6
        Me.ButtonLeft.Text = "<"
        Me.ButtonLeft.UseVisualStyleBackColor = True
        '
        'ButtonRight
        '
        Me.ButtonRight.Location = New System.Drawing.Point(1269, 90)
        Me.ButtonRight.Name = "ButtonRight"
        Me.ButtonRight.Size = New System.Drawing.Size(30, 23)
        Me.ButtonRight.TabIndex = 7
        Me.ButtonRight.Text = ">"
        Me.ButtonRight.UseVisualStyleBackColor = True
        '
        'ButtonDown
        '
        Me.ButtonDown.Location = New System.Drawing.Point(1241, 126)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(22, 23)
        Me.ButtonDown.TabIndex = 8
        Me.ButtonDown.Text = "V"
        Me.ButtonDown.UseVisualStyleBackColor = True
        '
        'followLeftButton
        '
        Me.followLeftButton.Location = New System.Drawing.Point(1217, 271)
        Me.followLeftButton.Name = "followLeftButton"
        Me.followLeftButton.Size = New System.Drawing.Size(75, 23)
        Me.followLeftButton.TabIndex = 9
        Me.followLeftButton.Text = "FollowLeft"
        Me.followLeftButton.UseVisualStyleBackColor = True
        '
        'followRightButton
        '
        Me.followRightButton.Location = New System.Drawing.Point(1217, 309)
        Me.followRightButton.Name = "followRightButton"
        Me.followRightButton.Size = New System.Drawing.Size(75, 23)
        Me.followRightButton.TabIndex = 10
        Me.followRightButton.Text = "FollowRight"
        Me.followRightButton.UseVisualStyleBackColor = True
        '
        'randomMaze
        '
        Me.randomMaze.Location = New System.Drawing.Point(1059, 29)
        Me.randomMaze.Name = "randomMaze"
        Me.randomMaze.Size = New System.Drawing.Size(112, 29)
        Me.randomMaze.TabIndex = 11
        Me.randomMaze.Text = "Generate Random"
        Me.randomMaze.UseVisualStyleBackColor = True
        '
        'rowBox
        '
        Me.rowBox.Location = New System.Drawing.Point(1059, 90)
        Me.rowBox.Name = "rowBox"
        Me.rowBox.Size = New System.Drawing.Size(51, 20)
        Me.rowBox.TabIndex = 12
        '
        'colBox
        '
        Me.colBox.Location = New System.Drawing.Point(1059, 142)
        Me.colBox.Name = "colBox"
        Me.colBox.Size = New System.Drawing.Size(51, 20)
        Me.colBox.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1065, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Rows"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1063, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Columns"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(1188, 29)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(104, 29)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "Load from file"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(1059, 199)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(82, 50)
        Me.Button4.TabIndex = 17
        Me.Button4.Text = "Save random maze  to file"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "Text Documents (*.txt) | *.txt"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Text Documents (*.txt) | *.txt"
        '
        'cheatButton
        '
        Me.cheatButton.Location = New System.Drawing.Point(1059, 299)
        Me.cheatButton.Name = "cheatButton"
        Me.cheatButton.Size = New System.Drawing.Size(75, 23)
        Me.cheatButton.TabIndex = 18
        Me.cheatButton.Text = "CHEAT"
        Me.cheatButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1304, 668)
        Me.Controls.Add(Me.cheatButton)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.colBox)
        Me.Controls.Add(Me.rowBox)
        Me.Controls.Add(Me.randomMaze)
        Me.Controls.Add(Me.followRightButton)
        Me.Controls.Add(Me.followLeftButton)
        Me.Controls.Add(Me.ButtonDown)
        Me.Controls.Add(Me.ButtonRight)
        Me.Controls.Add(Me.ButtonLeft)
        Me.Controls.Add(Me.ButtonUp)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.Encrypt)
        Me.Controls.Add(Me.PicBox)
        Me.Controls.Add(Me.Button1)
        Me.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.PicBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PicBox As System.Windows.Forms.PictureBox
    Friend WithEvents Encrypt As System.Windows.Forms.TextBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonUp As System.Windows.Forms.Button
    Friend WithEvents ButtonLeft As System.Windows.Forms.Button
    Friend WithEvents ButtonRight As System.Windows.Forms.Button
    Friend WithEvents ButtonDown As System.Windows.Forms.Button
    Friend WithEvents followLeftButton As System.Windows.Forms.Button
    Friend WithEvents followRightButton As System.Windows.Forms.Button
    Friend WithEvents randomMaze As System.Windows.Forms.Button
    Friend WithEvents rowBox As System.Windows.Forms.TextBox
    Friend WithEvents colBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cheatButton As System.Windows.Forms.Button

End Class
