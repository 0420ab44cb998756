<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_RegistrationMU
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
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
        Dim WebBaloonTTip1 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip2 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip3 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip4 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip5 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip6 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip7 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim WebBaloonTTip8 As WebGSTUtil.WebBaloonTTip = New WebGSTUtil.WebBaloonTTip()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_RegistrationMU))
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_checkold = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt_Noofclients = New WebGSTUtil.WebTextBox()
        Me.txt_RegID = New WebGSTUtil.WebTextBox()
        Me.txt_ACT3 = New WebGSTUtil.WebTextBox()
        Me.txt_ACT2 = New WebGSTUtil.WebTextBox()
        Me.txt_ACT1 = New WebGSTUtil.WebTextBox()
        Me.txt_CDKey3 = New WebGSTUtil.WebTextBox()
        Me.txt_CDKey2 = New WebGSTUtil.WebTextBox()
        Me.txt_CDKey1 = New WebGSTUtil.WebTextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.BackColor = System.Drawing.Color.DodgerBlue
        Me.btn_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_OK.ForeColor = System.Drawing.Color.White
        Me.btn_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_OK.Location = New System.Drawing.Point(511, 326)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(92, 28)
        Me.btn_OK.TabIndex = 57
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = False
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.Color.DodgerBlue
        Me.btn_Close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Close.ForeColor = System.Drawing.Color.White
        Me.btn_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Close.Location = New System.Drawing.Point(609, 326)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(78, 28)
        Me.btn_Close.TabIndex = 58
        Me.btn_Close.Text = "&Close"
        Me.btn_Close.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(503, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 14)
        Me.Label7.TabIndex = 347
        Me.Label7.Tag = "Caption"
        Me.Label7.Text = "XXXX"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(502, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 14)
        Me.Label8.TabIndex = 348
        Me.Label8.Tag = "Caption"
        Me.Label8.Text = "XXXX-XXXX"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(502, 124)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 14)
        Me.Label9.TabIndex = 349
        Me.Label9.Tag = "Caption"
        Me.Label9.Text = "XXXX-XXXX"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(611, 277)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 14)
        Me.Label1.TabIndex = 351
        Me.Label1.Tag = "Caption"
        Me.Label1.Text = "XX"
        '
        'btn_checkold
        '
        Me.btn_checkold.BackColor = System.Drawing.Color.DodgerBlue
        Me.btn_checkold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_checkold.ForeColor = System.Drawing.Color.White
        Me.btn_checkold.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_checkold.Location = New System.Drawing.Point(552, 326)
        Me.btn_checkold.Name = "btn_checkold"
        Me.btn_checkold.Size = New System.Drawing.Size(51, 28)
        Me.btn_checkold.TabIndex = 352
        Me.btn_checkold.Text = "&Check"
        Me.btn_checkold.UseVisualStyleBackColor = False
        Me.btn_checkold.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(505, 313)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 19)
        Me.Label12.TabIndex = 358
        Me.Label12.Tag = "Caption"
        Me.Label12.Text = "Valid upto"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(503, 292)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(192, 19)
        Me.Label11.TabIndex = 357
        Me.Label11.Tag = "Caption"
        Me.Label11.Text = "No of Users :"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.ForeColor = System.Drawing.Color.MediumBlue
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel1.LinkVisited = True
        Me.LinkLabel1.Location = New System.Drawing.Point(550, 10)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(147, 16)
        Me.LinkLabel1.TabIndex = 764
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "CONTACT US"
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(40, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(36, 16)
        Me.Label23.TabIndex = 765
        Me.Label23.Text = "Info"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(102, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(349, 14)
        Me.Label13.TabIndex = 763
        Me.Label13.Text = "Info"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.info
        Me.PictureBox1.Location = New System.Drawing.Point(9, 44)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox1.TabIndex = 762
        Me.PictureBox1.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(32, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(472, 16)
        Me.Label15.TabIndex = 761
        Me.Label15.Tag = "Caption"
        Me.Label15.Text = "NOTE : KEEP UPLOADING YOUR DATA TO YOUR BRANCHES"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Location = New System.Drawing.Point(0, 480)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(691, 136)
        Me.Panel1.TabIndex = 760
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(317, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(160, 16)
        Me.Label17.TabIndex = 759
        Me.Label17.Tag = "Caption"
        Me.Label17.Text = "Restart the Entire Package"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(10, 76)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(289, 16)
        Me.Label16.TabIndex = 758
        Me.Label16.Tag = "Caption"
        Me.Label16.Text = "Don't Upload Entire/ Masters or Transaction Data"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(10, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(491, 22)
        Me.Label2.TabIndex = 753
        Me.Label2.Tag = "Caption"
        Me.Label2.Text = "If Alert doesn't stop  follow the instructions and  do the process again or call f" & _
    "ew minutes later"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(10, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(291, 16)
        Me.Label3.TabIndex = 752
        Me.Label3.Text = "If Alert Appears ,Kll Application and Restart Again"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(17, 9)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(479, 16)
        Me.Label14.TabIndex = 754
        Me.Label14.Text = "After Connecting with Internet"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(317, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 784
        Me.Label5.Tag = "Caption"
        Me.Label5.Text = "Upload Now"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(10, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 13)
        Me.Label6.TabIndex = 783
        Me.Label6.Text = "Continue Working"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(317, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 13)
        Me.Label4.TabIndex = 786
        Me.Label4.Text = "MEDIA CLICK ON INTERNET"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(413, 93)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(108, 13)
        Me.Label10.TabIndex = 788
        Me.Label10.Text = "CLICK ON RESTART"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(413, 117)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 13)
        Me.Label18.TabIndex = 790
        Me.Label18.Text = "MEDIA DATA GOES TO "
        '
        'txt_Noofclients
        '
        Me.txt_Noofclients.ActiveBackColor = System.Drawing.Color.White
        Me.txt_Noofclients.BackColor = System.Drawing.Color.White
        WebBaloonTTip1.AutoPopDelay = 8000
        WebBaloonTTip1.BaloonVisibility = True
        WebBaloonTTip1.DelayTime = 500
        WebBaloonTTip1.Duration = 8000
        WebBaloonTTip1.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip1.IsEnabled = True
        WebBaloonTTip1.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip1.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip1.TitleImage = Nothing
        WebBaloonTTip1.UserObject = Nothing
        WebBaloonTTip1.Width = 0
        Me.txt_Noofclients.BaloonTTip = WebBaloonTTip1
        Me.txt_Noofclients.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Noofclients.DecimalAllowed = False
        Me.txt_Noofclients.DecimalPlaces = CType(0, Short)
        Me.txt_Noofclients.DisabledBackColor = System.Drawing.Color.White
        Me.txt_Noofclients.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_Noofclients.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Noofclients.ForeColor = System.Drawing.Color.Black
        Me.txt_Noofclients.HighlightBackColor = System.Drawing.Color.White
        Me.txt_Noofclients.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_Noofclients.InputMask = Nothing
        Me.txt_Noofclients.Location = New System.Drawing.Point(503, 275)
        Me.txt_Noofclients.MaxValue = 0R
        Me.txt_Noofclients.MinLength = 0
        Me.txt_Noofclients.MinValue = 0R
        Me.txt_Noofclients.Name = "txt_Noofclients"
        Me.txt_Noofclients.SequenceNo = 0
        Me.txt_Noofclients.Size = New System.Drawing.Size(102, 21)
        Me.txt_Noofclients.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_Noofclients.TabIndex = 350
        Me.txt_Noofclients.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_Noofclients.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_Noofclients.ToolTipDuration = 3000
        Me.txt_Noofclients.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_Noofclients.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_Noofclients.ToolTipWidth = 0
        '
        'txt_RegID
        '
        Me.txt_RegID.ActiveBackColor = System.Drawing.Color.White
        Me.txt_RegID.BackColor = System.Drawing.Color.White
        WebBaloonTTip2.AutoPopDelay = 8000
        WebBaloonTTip2.BaloonVisibility = True
        WebBaloonTTip2.DelayTime = 500
        WebBaloonTTip2.Duration = 8000
        WebBaloonTTip2.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip2.IsEnabled = True
        WebBaloonTTip2.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip2.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip2.TitleImage = Nothing
        WebBaloonTTip2.UserObject = Nothing
        WebBaloonTTip2.Width = 0
        Me.txt_RegID.BaloonTTip = WebBaloonTTip2
        Me.txt_RegID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_RegID.DecimalAllowed = False
        Me.txt_RegID.DecimalPlaces = CType(0, Short)
        Me.txt_RegID.DisabledBackColor = System.Drawing.Color.White
        Me.txt_RegID.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_RegID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_RegID.ForeColor = System.Drawing.Color.Black
        Me.txt_RegID.HighlightBackColor = System.Drawing.Color.White
        Me.txt_RegID.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_RegID.InputMask = Nothing
        Me.txt_RegID.Location = New System.Drawing.Point(453, 79)
        Me.txt_RegID.MaxValue = 0R
        Me.txt_RegID.MinValue = 0R
        Me.txt_RegID.Name = "txt_RegID"
        Me.txt_RegID.ReadOnly = True
        Me.txt_RegID.SequenceNo = 0
        Me.txt_RegID.Size = New System.Drawing.Size(1, 21)
        Me.txt_RegID.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_RegID.TabIndex = 141
        Me.txt_RegID.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_RegID.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_RegID.ToolTipDuration = 3000
        Me.txt_RegID.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_RegID.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_RegID.ToolTipWidth = 0
        '
        'txt_ACT3
        '
        Me.txt_ACT3.ActiveBackColor = System.Drawing.Color.White
        Me.txt_ACT3.BackColor = System.Drawing.Color.White
        WebBaloonTTip3.AutoPopDelay = 8000
        WebBaloonTTip3.BaloonVisibility = True
        WebBaloonTTip3.DelayTime = 500
        WebBaloonTTip3.Duration = 8000
        WebBaloonTTip3.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip3.IsEnabled = True
        WebBaloonTTip3.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip3.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip3.TitleImage = Nothing
        WebBaloonTTip3.UserObject = Nothing
        WebBaloonTTip3.Width = 0
        Me.txt_ACT3.BaloonTTip = WebBaloonTTip3
        Me.txt_ACT3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ACT3.DecimalAllowed = False
        Me.txt_ACT3.DecimalPlaces = CType(0, Short)
        Me.txt_ACT3.DisabledBackColor = System.Drawing.Color.White
        Me.txt_ACT3.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_ACT3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ACT3.ForeColor = System.Drawing.Color.Black
        Me.txt_ACT3.HighlightBackColor = System.Drawing.Color.White
        Me.txt_ACT3.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_ACT3.InputMask = Nothing
        Me.txt_ACT3.Location = New System.Drawing.Point(643, 189)
        Me.txt_ACT3.MaxValue = 0R
        Me.txt_ACT3.MinLength = 0
        Me.txt_ACT3.MinValue = 0R
        Me.txt_ACT3.Name = "txt_ACT3"
        Me.txt_ACT3.SequenceNo = 0
        Me.txt_ACT3.Size = New System.Drawing.Size(49, 21)
        Me.txt_ACT3.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_ACT3.TabIndex = 69
        Me.txt_ACT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_ACT3.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_ACT3.ToolTipDuration = 3000
        Me.txt_ACT3.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_ACT3.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_ACT3.ToolTipWidth = 0
        '
        'txt_ACT2
        '
        Me.txt_ACT2.ActiveBackColor = System.Drawing.Color.White
        Me.txt_ACT2.BackColor = System.Drawing.Color.White
        WebBaloonTTip4.AutoPopDelay = 8000
        WebBaloonTTip4.BaloonVisibility = True
        WebBaloonTTip4.DelayTime = 500
        WebBaloonTTip4.Duration = 8000
        WebBaloonTTip4.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip4.IsEnabled = True
        WebBaloonTTip4.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip4.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip4.TitleImage = Nothing
        WebBaloonTTip4.UserObject = Nothing
        WebBaloonTTip4.Width = 0
        Me.txt_ACT2.BaloonTTip = WebBaloonTTip4
        Me.txt_ACT2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ACT2.DecimalAllowed = False
        Me.txt_ACT2.DecimalPlaces = CType(0, Short)
        Me.txt_ACT2.DisabledBackColor = System.Drawing.Color.White
        Me.txt_ACT2.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_ACT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ACT2.ForeColor = System.Drawing.Color.Black
        Me.txt_ACT2.HighlightBackColor = System.Drawing.Color.White
        Me.txt_ACT2.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_ACT2.InputMask = Nothing
        Me.txt_ACT2.Location = New System.Drawing.Point(585, 189)
        Me.txt_ACT2.MaxValue = 0R
        Me.txt_ACT2.MinLength = 0
        Me.txt_ACT2.MinValue = 0R
        Me.txt_ACT2.Name = "txt_ACT2"
        Me.txt_ACT2.SequenceNo = 0
        Me.txt_ACT2.Size = New System.Drawing.Size(49, 21)
        Me.txt_ACT2.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_ACT2.TabIndex = 68
        Me.txt_ACT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_ACT2.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_ACT2.ToolTipDuration = 3000
        Me.txt_ACT2.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_ACT2.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_ACT2.ToolTipWidth = 0
        '
        'txt_ACT1
        '
        Me.txt_ACT1.ActiveBackColor = System.Drawing.Color.White
        Me.txt_ACT1.BackColor = System.Drawing.Color.White
        WebBaloonTTip5.AutoPopDelay = 8000
        WebBaloonTTip5.BaloonVisibility = True
        WebBaloonTTip5.DelayTime = 500
        WebBaloonTTip5.Duration = 8000
        WebBaloonTTip5.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip5.IsEnabled = True
        WebBaloonTTip5.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip5.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip5.TitleImage = Nothing
        WebBaloonTTip5.UserObject = Nothing
        WebBaloonTTip5.Width = 0
        Me.txt_ACT1.BaloonTTip = WebBaloonTTip5
        Me.txt_ACT1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ACT1.DecimalAllowed = False
        Me.txt_ACT1.DecimalPlaces = CType(0, Short)
        Me.txt_ACT1.DisabledBackColor = System.Drawing.Color.White
        Me.txt_ACT1.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_ACT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ACT1.ForeColor = System.Drawing.Color.Black
        Me.txt_ACT1.HighlightBackColor = System.Drawing.Color.White
        Me.txt_ACT1.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_ACT1.InputMask = Nothing
        Me.txt_ACT1.Location = New System.Drawing.Point(527, 189)
        Me.txt_ACT1.MaxValue = 0R
        Me.txt_ACT1.MinLength = 0
        Me.txt_ACT1.MinValue = 0R
        Me.txt_ACT1.Name = "txt_ACT1"
        Me.txt_ACT1.SequenceNo = 0
        Me.txt_ACT1.Size = New System.Drawing.Size(49, 21)
        Me.txt_ACT1.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_ACT1.TabIndex = 66
        Me.txt_ACT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_ACT1.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_ACT1.ToolTipDuration = 3000
        Me.txt_ACT1.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_ACT1.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_ACT1.ToolTipWidth = 0
        '
        'txt_CDKey3
        '
        Me.txt_CDKey3.ActiveBackColor = System.Drawing.Color.White
        Me.txt_CDKey3.BackColor = System.Drawing.Color.White
        WebBaloonTTip6.AutoPopDelay = 8000
        WebBaloonTTip6.BaloonVisibility = True
        WebBaloonTTip6.DelayTime = 500
        WebBaloonTTip6.Duration = 8000
        WebBaloonTTip6.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip6.IsEnabled = True
        WebBaloonTTip6.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip6.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip6.TitleImage = Nothing
        WebBaloonTTip6.UserObject = Nothing
        WebBaloonTTip6.Width = 0
        Me.txt_CDKey3.BaloonTTip = WebBaloonTTip6
        Me.txt_CDKey3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CDKey3.DecimalAllowed = False
        Me.txt_CDKey3.DecimalPlaces = CType(0, Short)
        Me.txt_CDKey3.DisabledBackColor = System.Drawing.Color.White
        Me.txt_CDKey3.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_CDKey3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CDKey3.ForeColor = System.Drawing.Color.Black
        Me.txt_CDKey3.HighlightBackColor = System.Drawing.Color.White
        Me.txt_CDKey3.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_CDKey3.InputMask = Nothing
        Me.txt_CDKey3.Location = New System.Drawing.Point(503, 140)
        Me.txt_CDKey3.MaxValue = 0R
        Me.txt_CDKey3.MinLength = 0
        Me.txt_CDKey3.MinValue = 0R
        Me.txt_CDKey3.Name = "txt_CDKey3"
        Me.txt_CDKey3.SequenceNo = 0
        Me.txt_CDKey3.Size = New System.Drawing.Size(73, 21)
        Me.txt_CDKey3.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_CDKey3.TabIndex = 67
        Me.txt_CDKey3.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_CDKey3.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_CDKey3.ToolTipDuration = 3000
        Me.txt_CDKey3.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_CDKey3.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_CDKey3.ToolTipWidth = 0
        '
        'txt_CDKey2
        '
        Me.txt_CDKey2.ActiveBackColor = System.Drawing.Color.White
        Me.txt_CDKey2.BackColor = System.Drawing.Color.White
        WebBaloonTTip7.AutoPopDelay = 8000
        WebBaloonTTip7.BaloonVisibility = True
        WebBaloonTTip7.DelayTime = 500
        WebBaloonTTip7.Duration = 8000
        WebBaloonTTip7.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip7.IsEnabled = True
        WebBaloonTTip7.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip7.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip7.TitleImage = Nothing
        WebBaloonTTip7.UserObject = Nothing
        WebBaloonTTip7.Width = 0
        Me.txt_CDKey2.BaloonTTip = WebBaloonTTip7
        Me.txt_CDKey2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CDKey2.DecimalAllowed = False
        Me.txt_CDKey2.DecimalPlaces = CType(0, Short)
        Me.txt_CDKey2.DisabledBackColor = System.Drawing.Color.White
        Me.txt_CDKey2.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_CDKey2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CDKey2.ForeColor = System.Drawing.Color.Black
        Me.txt_CDKey2.HighlightBackColor = System.Drawing.Color.White
        Me.txt_CDKey2.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_CDKey2.InputMask = Nothing
        Me.txt_CDKey2.Location = New System.Drawing.Point(503, 92)
        Me.txt_CDKey2.MaxValue = 0R
        Me.txt_CDKey2.MinLength = 0
        Me.txt_CDKey2.MinValue = 0R
        Me.txt_CDKey2.Name = "txt_CDKey2"
        Me.txt_CDKey2.SequenceNo = 0
        Me.txt_CDKey2.Size = New System.Drawing.Size(73, 21)
        Me.txt_CDKey2.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_CDKey2.TabIndex = 65
        Me.txt_CDKey2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_CDKey2.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_CDKey2.ToolTipDuration = 3000
        Me.txt_CDKey2.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_CDKey2.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_CDKey2.ToolTipWidth = 0
        '
        'txt_CDKey1
        '
        Me.txt_CDKey1.ActiveBackColor = System.Drawing.Color.White
        Me.txt_CDKey1.BackColor = System.Drawing.Color.White
        WebBaloonTTip8.AutoPopDelay = 8000
        WebBaloonTTip8.BaloonVisibility = True
        WebBaloonTTip8.DelayTime = 500
        WebBaloonTTip8.Duration = 8000
        WebBaloonTTip8.IconType = WebGSTUtil.WebBaloonTTip.IconTypeEnum.Info
        WebBaloonTTip8.IsEnabled = True
        WebBaloonTTip8.Style = WebGSTUtil.WebBaloonTTip.StyleEnum.SimpleAutoClose
        WebBaloonTTip8.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        WebBaloonTTip8.TitleImage = Nothing
        WebBaloonTTip8.UserObject = Nothing
        WebBaloonTTip8.Width = 0
        Me.txt_CDKey1.BaloonTTip = WebBaloonTTip8
        Me.txt_CDKey1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CDKey1.DecimalAllowed = False
        Me.txt_CDKey1.DecimalPlaces = CType(0, Short)
        Me.txt_CDKey1.DisabledBackColor = System.Drawing.Color.White
        Me.txt_CDKey1.DisabledForeColor = System.Drawing.Color.Black
        Me.txt_CDKey1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CDKey1.ForeColor = System.Drawing.Color.Black
        Me.txt_CDKey1.HighlightBackColor = System.Drawing.Color.White
        Me.txt_CDKey1.HighlightForeColor = System.Drawing.Color.Black
        Me.txt_CDKey1.InputMask = Nothing
        Me.txt_CDKey1.Location = New System.Drawing.Point(503, 44)
        Me.txt_CDKey1.MaxValue = 0R
        Me.txt_CDKey1.MinLength = 0
        Me.txt_CDKey1.MinValue = 0R
        Me.txt_CDKey1.Name = "txt_CDKey1"
        Me.txt_CDKey1.SequenceNo = 0
        Me.txt_CDKey1.Size = New System.Drawing.Size(73, 21)
        Me.txt_CDKey1.StringCase = WebGSTUtil.WebString.StringCase.Upper
        Me.txt_CDKey1.TabIndex = 64
        Me.txt_CDKey1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_CDKey1.ToolTipBackColor = System.Drawing.Color.LightYellow
        Me.txt_CDKey1.ToolTipDuration = 3000
        Me.txt_CDKey1.ToolTipFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txt_CDKey1.ToolTipForeColor = System.Drawing.Color.Black
        Me.txt_CDKey1.ToolTipWidth = 0
        '
        'frm_RegistrationMU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(691, 616)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.btn_checkold)
        Me.Controls.Add(Me.txt_Noofclients)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txt_RegID)
        Me.Controls.Add(Me.txt_ACT3)
        Me.Controls.Add(Me.txt_ACT2)
        Me.Controls.Add(Me.txt_ACT1)
        Me.Controls.Add(Me.txt_CDKey3)
        Me.Controls.Add(Me.txt_CDKey2)
        Me.Controls.Add(Me.txt_CDKey1)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_RegistrationMU"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Import System"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents txt_CDKey1 As WebGSTUtil.WebTextBox
    Friend WithEvents txt_CDKey2 As WebGSTUtil.WebTextBox
    Friend WithEvents txt_CDKey3 As WebGSTUtil.WebTextBox
    Friend WithEvents txt_ACT1 As WebGSTUtil.WebTextBox
    Friend WithEvents txt_ACT2 As WebGSTUtil.WebTextBox
    Friend WithEvents txt_ACT3 As WebGSTUtil.WebTextBox
    Friend WithEvents txt_RegID As WebGSTUtil.WebTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_Noofclients As WebGSTUtil.WebTextBox
    Friend WithEvents btn_checkold As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
