<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents cDiv As System.Windows.Forms.Button
    Friend WithEvents cMul As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cSub As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents cDot As System.Windows.Forms.Button
    Friend WithEvents cPlus As System.Windows.Forms.Button
    Friend WithEvents Button0 As System.Windows.Forms.Button
    Friend WithEvents PercentButton As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.cDiv = New System.Windows.Forms.Button()
        Me.cMul = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cSub = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.cDot = New System.Windows.Forms.Button()
        Me.cPlus = New System.Windows.Forms.Button()
        Me.Button0 = New System.Windows.Forms.Button()
        Me.PercentButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtData
        '
        Me.txtData.BackColor = System.Drawing.Color.White
        Me.txtData.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtData.MaxLength = 20
        Me.txtData.Name = "txtData"
        Me.txtData.ReadOnly = True
        Me.txtData.Size = New System.Drawing.Size(224, 20)
        Me.txtData.TabIndex = 0
        Me.txtData.TabStop = False
        Me.txtData.Text = ""
        Me.txtData.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button7
        '
        Me.Button7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(0, 20)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(56, 40)
        Me.Button7.TabIndex = 1
        Me.Button7.TabStop = False
        Me.Button7.Text = "7"
        '
        'Button8
        '
        Me.Button8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Location = New System.Drawing.Point(56, 20)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(56, 40)
        Me.Button8.TabIndex = 2
        Me.Button8.TabStop = False
        Me.Button8.Text = "8"
        '
        'Button9
        '
        Me.Button9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(112, 20)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(56, 40)
        Me.Button9.TabIndex = 3
        Me.Button9.TabStop = False
        Me.Button9.Text = "9"
        '
        'cDiv
        '
        Me.cDiv.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cDiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cDiv.Location = New System.Drawing.Point(168, 20)
        Me.cDiv.Name = "cDiv"
        Me.cDiv.Size = New System.Drawing.Size(56, 40)
        Me.cDiv.TabIndex = 4
        Me.cDiv.TabStop = False
        Me.cDiv.Text = "/"
        '
        'cMul
        '
        Me.cMul.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cMul.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cMul.Location = New System.Drawing.Point(168, 60)
        Me.cMul.Name = "cMul"
        Me.cMul.Size = New System.Drawing.Size(56, 40)
        Me.cMul.TabIndex = 5
        Me.cMul.TabStop = False
        Me.cMul.Text = "*"
        '
        'Button5
        '
        Me.Button5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(56, 60)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(56, 40)
        Me.Button5.TabIndex = 6
        Me.Button5.TabStop = False
        Me.Button5.Text = "5"
        '
        'Button6
        '
        Me.Button6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(112, 60)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(56, 40)
        Me.Button6.TabIndex = 7
        Me.Button6.TabStop = False
        Me.Button6.Text = "6"
        '
        'Button4
        '
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(0, 60)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(56, 40)
        Me.Button4.TabIndex = 8
        Me.Button4.TabStop = False
        Me.Button4.Text = "4"
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(0, 100)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 40)
        Me.Button1.TabIndex = 9
        Me.Button1.TabStop = False
        Me.Button1.Text = "1"
        '
        'cSub
        '
        Me.cSub.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cSub.Location = New System.Drawing.Point(168, 100)
        Me.cSub.Name = "cSub"
        Me.cSub.Size = New System.Drawing.Size(56, 40)
        Me.cSub.TabIndex = 10
        Me.cSub.TabStop = False
        Me.cSub.Text = "-"
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(56, 100)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(56, 40)
        Me.Button2.TabIndex = 11
        Me.Button2.TabStop = False
        Me.Button2.Text = "2"
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(112, 100)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(56, 40)
        Me.Button3.TabIndex = 12
        Me.Button3.TabStop = False
        Me.Button3.Text = "3"
        '
        'cDot
        '
        Me.cDot.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cDot.Location = New System.Drawing.Point(56, 140)
        Me.cDot.Name = "cDot"
        Me.cDot.Size = New System.Drawing.Size(56, 40)
        Me.cDot.TabIndex = 13
        Me.cDot.TabStop = False
        Me.cDot.Text = "."
        '
        'cPlus
        '
        Me.cPlus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cPlus.Location = New System.Drawing.Point(112, 140)
        Me.cPlus.Name = "cPlus"
        Me.cPlus.Size = New System.Drawing.Size(56, 40)
        Me.cPlus.TabIndex = 14
        Me.cPlus.TabStop = False
        Me.cPlus.Text = "+"
        '
        'Button0
        '
        Me.Button0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button0.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button0.Location = New System.Drawing.Point(0, 140)
        Me.Button0.Name = "Button0"
        Me.Button0.Size = New System.Drawing.Size(56, 40)
        Me.Button0.TabIndex = 15
        Me.Button0.TabStop = False
        Me.Button0.Text = "0"
        '
        'PercentButton
        '
        Me.PercentButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PercentButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PercentButton.Location = New System.Drawing.Point(168, 140)
        Me.PercentButton.Name = "PercentButton"
        Me.PercentButton.Size = New System.Drawing.Size(56, 40)
        Me.PercentButton.TabIndex = 16
        Me.PercentButton.TabStop = False
        Me.PercentButton.Text = "%"
        '
        'frmCalculator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(224, 180)
        Me.KeyPreview = True
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button7, Me.txtData, Me.Button8, Me.Button9, Me.cDiv, Me.cMul, Me.Button5, Me.Button6, Me.Button4, Me.Button1, Me.cSub, Me.Button2, Me.Button3, Me.cDot, Me.cPlus, Me.Button0, Me.PercentButton})
        Me.ShowInTaskbar = False
        Me.Name = "frmCalculator"
        Me.Text = "Calculator"
        Me.ResumeLayout(False)
    End Sub
End Class
