<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.c7 = New System.Windows.Forms.Button()
        Me.c8 = New System.Windows.Forms.Button()
        Me.c9 = New System.Windows.Forms.Button()
        Me.cDiv = New System.Windows.Forms.Button()
        Me.cMul = New System.Windows.Forms.Button()
        Me.c5 = New System.Windows.Forms.Button()
        Me.c6 = New System.Windows.Forms.Button()
        Me.c4 = New System.Windows.Forms.Button()
        Me.c1 = New System.Windows.Forms.Button()
        Me.cSub = New System.Windows.Forms.Button()
        Me.c2 = New System.Windows.Forms.Button()
        Me.c3 = New System.Windows.Forms.Button()
        Me.cDot = New System.Windows.Forms.Button()
        Me.cPlus = New System.Windows.Forms.Button()
        Me.c0 = New System.Windows.Forms.Button()
        Me.cPer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtData
        '
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtData.Location = New System.Drawing.Point(0, 0)
        Me.txtData.MaxLength = 20
        Me.txtData.Name = "txtData"
        Me.txtData.ReadOnly = True
        Me.txtData.Size = New System.Drawing.Size(230, 20)
        Me.txtData.TabIndex = 0
        Me.txtData.TabStop = False
        Me.txtData.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'c7
        '
        Me.c7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c7.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c7.Location = New System.Drawing.Point(6, 30)
        Me.c7.Name = "c7"
        Me.c7.Size = New System.Drawing.Size(50, 40)
        Me.c7.TabIndex = 1
        Me.c7.TabStop = False
        Me.c7.Text = ""
        '
        'c8
        '
        Me.c8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c8.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c8.Location = New System.Drawing.Point(62, 30)
        Me.c8.Name = "c8"
        Me.c8.Size = New System.Drawing.Size(50, 40)
        Me.c8.TabIndex = 2
        Me.c8.TabStop = False
        Me.c8.Text = ""
        '
        'c9
        '
        Me.c9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c9.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c9.Location = New System.Drawing.Point(118, 30)
        Me.c9.Name = "c9"
        Me.c9.Size = New System.Drawing.Size(50, 40)
        Me.c9.TabIndex = 3
        Me.c9.TabStop = False
        Me.c9.Text = ""
        '
        'cDiv
        '
        Me.cDiv.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cDiv.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cDiv.Location = New System.Drawing.Point(174, 30)
        Me.cDiv.Name = "cDiv"
        Me.cDiv.Size = New System.Drawing.Size(50, 40)
        Me.cDiv.TabIndex = 4
        Me.cDiv.TabStop = False
        Me.cDiv.Text = ""
        '
        'cMul
        '
        Me.cMul.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cMul.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cMul.Location = New System.Drawing.Point(174, 76)
        Me.cMul.Name = "cMul"
        Me.cMul.Size = New System.Drawing.Size(50, 40)
        Me.cMul.TabIndex = 5
        Me.cMul.TabStop = False
        Me.cMul.Text = ""
        '
        'c5
        '
        Me.c5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c5.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c5.Location = New System.Drawing.Point(62, 76)
        Me.c5.Name = "c5"
        Me.c5.Size = New System.Drawing.Size(50, 40)
        Me.c5.TabIndex = 6
        Me.c5.TabStop = False
        Me.c5.Text = ""
        '
        'c6
        '
        Me.c6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c6.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c6.Location = New System.Drawing.Point(118, 76)
        Me.c6.Name = "c6"
        Me.c6.Size = New System.Drawing.Size(50, 40)
        Me.c6.TabIndex = 7
        Me.c6.TabStop = False
        Me.c6.Text = ""
        '
        'c4
        '
        Me.c4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c4.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c4.Location = New System.Drawing.Point(6, 76)
        Me.c4.Name = "c4"
        Me.c4.Size = New System.Drawing.Size(50, 40)
        Me.c4.TabIndex = 8
        Me.c4.TabStop = False
        Me.c4.Text = ""
        '
        'c1
        '
        Me.c1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c1.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c1.Location = New System.Drawing.Point(6, 122)
        Me.c1.Name = "c1"
        Me.c1.Size = New System.Drawing.Size(50, 40)
        Me.c1.TabIndex = 9
        Me.c1.TabStop = False
        Me.c1.Text = ""
        '
        'cSub
        '
        Me.cSub.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cSub.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cSub.Location = New System.Drawing.Point(174, 122)
        Me.cSub.Name = "cSub"
        Me.cSub.Size = New System.Drawing.Size(50, 40)
        Me.cSub.TabIndex = 10
        Me.cSub.TabStop = False
        Me.cSub.Text = ""
        '
        'c2
        '
        Me.c2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c2.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c2.Location = New System.Drawing.Point(62, 122)
        Me.c2.Name = "c2"
        Me.c2.Size = New System.Drawing.Size(50, 40)
        Me.c2.TabIndex = 11
        Me.c2.TabStop = False
        Me.c2.Text = ""
        '
        'c3
        '
        Me.c3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c3.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c3.Location = New System.Drawing.Point(118, 122)
        Me.c3.Name = "c3"
        Me.c3.Size = New System.Drawing.Size(50, 40)
        Me.c3.TabIndex = 12
        Me.c3.TabStop = False
        Me.c3.Text = ""
        '
        'cDot
        '
        Me.cDot.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cDot.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cDot.Location = New System.Drawing.Point(62, 168)
        Me.cDot.Name = "cDot"
        Me.cDot.Size = New System.Drawing.Size(50, 40)
        Me.cDot.TabIndex = 13
        Me.cDot.TabStop = False
        Me.cDot.Text = ""
        '
        'cPlus
        '
        Me.cPlus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cPlus.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cPlus.Location = New System.Drawing.Point(174, 168)
        Me.cPlus.Name = "cPlus"
        Me.cPlus.Size = New System.Drawing.Size(50, 40)
        Me.cPlus.TabIndex = 14
        Me.cPlus.TabStop = False
        Me.cPlus.Text = ""
        '
        'c0
        '
        Me.c0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c0.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c0.Location = New System.Drawing.Point(6, 168)
        Me.c0.Name = "c0"
        Me.c0.Size = New System.Drawing.Size(50, 40)
        Me.c0.TabIndex = 15
        Me.c0.TabStop = False
        Me.c0.Text = ""
        '
        'cPer
        '
        Me.cPer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cPer.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cPer.Location = New System.Drawing.Point(118, 168)
        Me.cPer.Name = "cPer"
        Me.cPer.Size = New System.Drawing.Size(50, 40)
        Me.cPer.TabIndex = 16
        Me.cPer.TabStop = False
        Me.cPer.Text = ""
        '
        'frmCalculator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(230, 214)
        Me.ControlBox = False
        Me.Controls.Add(Me.c7)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.c8)
        Me.Controls.Add(Me.c9)
        Me.Controls.Add(Me.cDiv)
        Me.Controls.Add(Me.cMul)
        Me.Controls.Add(Me.c5)
        Me.Controls.Add(Me.c6)
        Me.Controls.Add(Me.c4)
        Me.Controls.Add(Me.c1)
        Me.Controls.Add(Me.cSub)
        Me.Controls.Add(Me.c2)
        Me.Controls.Add(Me.c3)
        Me.Controls.Add(Me.cDot)
        Me.Controls.Add(Me.cPlus)
        Me.Controls.Add(Me.c0)
        Me.Controls.Add(Me.cPer)
        Me.KeyPreview = True
        Me.Name = "frmCalculator"
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents c7 As System.Windows.Forms.Button
    Friend WithEvents c8 As System.Windows.Forms.Button
    Friend WithEvents c9 As System.Windows.Forms.Button
    Friend WithEvents cDiv As System.Windows.Forms.Button
    Friend WithEvents cMul As System.Windows.Forms.Button
    Friend WithEvents c5 As System.Windows.Forms.Button
    Friend WithEvents c6 As System.Windows.Forms.Button
    Friend WithEvents c4 As System.Windows.Forms.Button
    Friend WithEvents c1 As System.Windows.Forms.Button
    Friend WithEvents cSub As System.Windows.Forms.Button
    Friend WithEvents c2 As System.Windows.Forms.Button
    Friend WithEvents c3 As System.Windows.Forms.Button
    Friend WithEvents cDot As System.Windows.Forms.Button
    Friend WithEvents cPlus As System.Windows.Forms.Button
    Friend WithEvents c0 As System.Windows.Forms.Button
    Friend WithEvents cPer As System.Windows.Forms.Button
End Class
