' Works out an identifier for the current machine when the object is built, then reads stored
' registration text to rebuild and check activation keys and user counts against that identifier.
' The constructor picks the identifier source from marker files under the current directory, and
' on non-combo machines also from the OS name, and keeps the result in strMachineID. Each reader
' method takes its file either from a folder listed in an XML registry file (combo machines) or
' from a fixed location, cuts fixed character positions out of the text, and hands the pieces,
' together with slices of the padded machine ID, to the scramble helpers. Results travel through
' module-level fields such as CDKey, NoofUsersGlobal and IsActivate19, and CheckSettings reads
' CDKey, which GetActKey and GetActKeyMultiUser assign, so one of those should run first.
' WriteErrorLog1 appends progress lines to text files in the current directory.
Imports System.IO
Imports System.Text
Imports DllHardDiskNumber
Imports Storage

''' <summary>
''' Holds per-instance state: strMachineID is set by the constructor, can be refilled by
''' getHScrambleCombo in demo mode, and can be cut to eight characters by GetUserInfo or
''' SaveUserInfo. Every later key derivation in the same instance uses whatever value is current at
''' that moment.
''' </summary>
Public Class ClsMain

    ''' <summary>
    ''' The value serves as both the StringBuilder capacity and the buffer length passed to the path
    ''' API calls, so it caps the path length those calls can return.
    ''' </summary>
    Public Enum DirectoryPathLength As Integer
        WindowsXP = 256
    End Enum

    ''' <summary>
    ''' Starts as an empty string, so the Len(strMachineID) = 0 checks further down detect that no
    ''' identifier source matched or succeeded.
    ''' </summary>
    Private strMachineID As String = ""
    ''' <summary>
    ''' Stays Nothing until GetActKey or GetActKeyMultiUser runs; Get_CDID returns it as it stands.
    ''' </summary>
    Private strCDID As String
    ''' <summary>
    ''' Filled by CheckSettings or CheckSettingsMultiUser from the registration file, then compared
    ''' with the key the caller passes in.
    ''' </summary>
    Private strActKey As String
    ''' <summary>
    ''' Copied once at the end of the constructor, so later changes to strMachineID do not show
    ''' through Get_RegID.
    ''' </summary>
    Private strRegID As String
    Private Shared sharedCount1 As Integer
    Private Shared sharedCount2 As Integer

    Declare Function GetHardDiskId Lib "hdisk.dll" () As Long
    ''' <summary>
    ''' Auto lets the runtime bind the ANSI or Unicode form of the API; the StringBuilder is the
    ''' output buffer the API fills.
    ''' </summary>
    Private Declare Auto Function GetShortPathNameApi Lib "kernel32.dll" Alias "GetShortPathName" (ByVal strPath As String, ByVal strShortPath As StringBuilder, ByVal lngLength As Integer) As Integer
    Private Declare Auto Function GetLongPathNameApi Lib "kernel32.dll" Alias "GetLongPathName" (ByVal strPath As String, ByVal strLongPath As StringBuilder, ByVal lngLength As Integer) As Integer
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal HWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Private Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Integer

    ''' <summary>
    ''' Chooses where the machine identifier comes from by the first marker file found under the
    ''' current directory. On non-combo machines with one of the three listed OS names, csGMine2
    ''' (the hard-disk serial) is checked first, then csGMine1, csGMine3 and csGMine4. Every other
    ''' case checks csGMine1, csGMine2, csGMine3, csGMine4 in that order. Any exception inside a
    ''' branch is swallowed, which leaves strMachineID as an empty string. If no marker file exists,
    ''' the identifier also stays empty.
    ''' </summary>
    Public Sub New(ByVal IsComboGoldmine As Boolean)
        IsComboMachine = IsComboGoldmine

        If Not IsComboMachine Then
            Dim osName As String = GetOSName()
            ' Only these three OS names get the order that puts the hard-disk serial first.
            If osName = "OS_NAME_1" Or osName = "OS_NAME_2" Or osName = "OS_NAME_3" Then
                If File.Exists(Environment.CurrentDirectory & csGMine2) Then
                    Try
                        Dim ObjHD As New HardDiskNumberClass()
                        ' The serial is trimmed and upper-cased before GetHScrambleGST pads or
                        ' cuts it to 16 characters and turns each letter into a digit.
                        strMachineID = GetHScrambleGST(UCase(Trim(ObjHD.GetHardDiskID_Windows_MS())))
                    Catch ex As Exception
                    End Try

                ElseIf File.Exists(Environment.CurrentDirectory & csGMine1) Then
                    Try
                        strMachineID = GMine.RegID
                    Catch ex As Exception
                    End Try

                ElseIf File.Exists(Environment.CurrentDirectory & csGMine3) Then
                    Try
                        ' The bound is (1) - 1 = 0, so this is a one-element array, and its only
                        ' slot is filled on the next line.
                        Dim AuthKey As String() = New String((1) - 1) {}
                        AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                        Dim ObjBasic As New ExtExpress.BasicAuth(AuthKey)
                        strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
                    Catch ex As Exception
                    End Try

                ElseIf File.Exists(Environment.CurrentDirectory & csGMine4) Then
                    Try
                        Dim AuthKey As String() = New String((1) - 1) {}
                        AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                        Dim ObjBasic As New Express.BasicAuth(AuthKey)
                        strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
                    Catch ex As Exception
                    End Try
                End If

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine1) Then
                ' Non-combo machines whose OS name is not in the list use the same order as combo
                ' machines, with csGMine1 first.
                Try
                    strMachineID = GMine.RegID
                Catch ex As Exception
                End Try

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine2) Then
                Try
                    Dim ObjHD As New HardDiskNumberClass()
                    strMachineID = GetHScrambleGST(UCase(Trim(ObjHD.GetHardDiskID_Windows_MS())))
                Catch ex As Exception
                End Try

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine3) Then
                Try
                    Dim AuthKey As String() = New String((1) - 1) {}
                    AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                    Dim ObjBasic As New ExtExpress.BasicAuth(AuthKey)
                    strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
                Catch ex As Exception
                End Try

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine4) Then
                Try
                    Dim AuthKey As String() = New String((1) - 1) {}
                    AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                    Dim ObjBasic As New Express.BasicAuth(AuthKey)
                    strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
                Catch ex As Exception
                End Try
            End If

        ElseIf File.Exists(Environment.CurrentDirectory & csGMine1) Then
            ' Combo machines never look at the OS name; their order starts with csGMine1.
            Try
                strMachineID = GMine.RegID
            Catch ex As Exception
            End Try

        ElseIf File.Exists(Environment.CurrentDirectory & csGMine2) Then
            Try
                Dim ObjHD As New HardDiskNumberClass()
                strMachineID = GetHScrambleGST(UCase(Trim(ObjHD.GetHardDiskID_Windows_MS())))
            Catch ex As Exception
            End Try

        ElseIf File.Exists(Environment.CurrentDirectory & csGMine3) Then
            Try
                Dim AuthKey As String() = New String((1) - 1) {}
                AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                Dim ObjBasic As New ExtExpress.BasicAuth(AuthKey)
                strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
            Catch ex As Exception
            End Try

        ElseIf File.Exists(Environment.CurrentDirectory & csGMine4) Then
            Try
                Dim AuthKey As String() = New String((1) - 1) {}
                AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                Dim ObjBasic As New Express.BasicAuth(AuthKey)
                strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
            Catch ex As Exception
            End Try
        End If

        ' This is a snapshot of the identifier; Get_RegID keeps returning it even after
        ' strMachineID changes.
        strRegID = strMachineID
        ' Records the identifier that was found, or an empty one, in ErrorLog.txt under the
        ' current directory.
        WriteErrorLog1("Original Machine ID:" & strMachineID, "ErrorLog")
    End Sub

    ''' <summary>
    ''' Returns the shared count most recently stored by GetActKeyMultiUser, GetUserInfo or
    ''' SaveUserInfo; before any of them runs it holds whatever the module field already holds.
    ''' </summary>
    Public ReadOnly Property NoofUsers() As Integer
        Get
            Return NoofUsersGlobal
        End Get
    End Property

    Public ReadOnly Property Get_RegID() As String
        Get
            Return strRegID
        End Get
    End Property

    Public ReadOnly Property Get_CDID() As String
        Get
            Return strCDID
        End Get
    End Property

    ''' <summary>
    ''' Pads or cuts the input to 16 characters, then swaps each letter for the digit given by
    ''' GetintC_Value. For example, "AB12" becomes "AB12000000000000": at i = 1 the first "A"
    ''' becomes "1", and at i = 2 the first "B" becomes "2", which gives "1212000000000000". Replace
    ''' here starts at position 1 with a count of 1, so it changes the first match in the string.
    ''' Because the earlier positions are already digits, that first match is the character at
    ''' position i. A digit at position i is replaced by itself, so nothing changes.
    ''' </summary>
    Private Function GetHScrambleGST(ByVal FDriveLetter As String) As String
        FDriveLetter = GetLasts8i(FDriveLetter)
        Dim i As Integer

        ' The upper bound is fixed when the loop starts, and each pass swaps one character for one
        ' digit, so the length stays at 16 throughout.
        For i = 1 To Len(FDriveLetter) Step 1
            FDriveLetter = Replace(FDriveLetter, Mid(FDriveLetter, i, Val("1")), GetintC_Value(Mid(FDriveLetter, i, Val("1"))), 1, 1, CompareMethod.Binary)
        Next

        GetHScrambleGST = FDriveLetter
    End Function

    ''' <summary>
    ''' Maps letters to digits by their place in the alphabet modulo 10: A=1 through I=9, J=0, K=1,
    ''' T=0, U=1, and Z=6. Any other character goes through Val, so a digit maps to itself and a
    ''' non-numeric character such as "-" maps to 0.
    ''' </summary>
    Private Function GetintC_Value(ByVal strC As String) As Integer

        Dim str As String = strC

        Select Case str
            Case "A"
                GetintC_Value = Val("1")
            Case "B"
                GetintC_Value = Val("2")
            Case "C"
                GetintC_Value = Val("3")
            Case "D"
                GetintC_Value = Val("4")
            Case "E"
                GetintC_Value = Val("5")
            Case "F"
                GetintC_Value = Val("6")
            Case "G"
                GetintC_Value = Val("7")
            Case "H"
                GetintC_Value = Val("8")
            Case "I"
                GetintC_Value = Val("9")
            Case "J"
                GetintC_Value = Val("0")
            Case "K"
                GetintC_Value = Val("1")
            Case "L"
                GetintC_Value = Val("2")
            Case "M"
                GetintC_Value = Val("3")
            Case "N"
                GetintC_Value = Val("4")
            Case "O"
                GetintC_Value = Val("5")
            Case "P"
                GetintC_Value = Val("6")
            Case "Q"
                GetintC_Value = Val("7")
            Case "R"
                GetintC_Value = Val("8")
            Case "S"
                GetintC_Value = Val("9")
            Case "T"
                GetintC_Value = Val("0")
            Case "U"
                GetintC_Value = Val("1")
            Case "V"
                GetintC_Value = Val("2")
            Case "W"
                GetintC_Value = Val("3")
            Case "X"
                GetintC_Value = Val("4")
            Case "Y"
                GetintC_Value = Val("5")
            Case "Z"
                GetintC_Value = Val("6")
            Case Else
                GetintC_Value = Val(strC)
        End Select

    End Function

    ''' <summary>
    ''' Asks the Windows API for the 8.3 short form of strPath, using a buffer of
    ''' enumDirectoryPathLength characters (256 by default). The count the API returns is stored but
    ''' not checked, so the method returns whatever text the buffer holds afterwards.
    ''' </summary>
    Public Shared Function GetShortPathName(ByVal strPath As String, Optional ByVal enumDirectoryPathLength As DirectoryPathLength = DirectoryPathLength.WindowsXP) As String

        Dim strShortPath As StringBuilder = New StringBuilder(enumDirectoryPathLength)

        Dim lngResult As Integer = GetShortPathNameApi(strPath, strShortPath, CInt(enumDirectoryPathLength))

        Return strShortPath.ToString()

    End Function

    ''' <summary>
    ''' Does the same as GetShortPathName in the other direction, asking the API to expand a short
    ''' path to its long form with the same buffer size.
    ''' </summary>
    Public Shared Function GetLongPathName(ByVal strPath As String, Optional ByVal enumDirectoryPathLength As DirectoryPathLength = DirectoryPathLength.WindowsXP) As String

        Dim strLongPath As StringBuilder = New StringBuilder(enumDirectoryPathLength)

        Dim lngResult As Integer = GetLongPathNameApi(strPath, strLongPath, CInt(enumDirectoryPathLength))

        Return strLongPath.ToString()

    End Function

    ''' <summary>
    ''' Opens a file with its associated program and shows the window maximized. Doubled backslashes
    ''' are first collapsed to one, and the path is converted to its short form before it is handed
    ''' to ShellExecute.
    ''' </summary>
    Private Sub User2(ByVal FILE_NAME As String, ByRef frmvar As Form)
        Const win_sw_maximize As Int32 = 3
        ' VB string literals do not escape backslashes, so "\\" here really is two backslash
        ' characters, and each such pair is replaced by one.
        FILE_NAME = Replace(FILE_NAME, "\\", "\")
        FILE_NAME = GetShortPathName(FILE_NAME, DirectoryPathLength.WindowsXP)

        ' A Nothing operation asks the shell for the file's default verb, and 3 is the show-window
        ' value for maximized.
        Call ShellExecute(0, Nothing, FILE_NAME, Nothing, Nothing, win_sw_maximize)

    End Sub

    ''' <summary>
    ''' Passes through the module-level IsDemo flag; the demo-mode branches in this class depend on
    ''' it.
    ''' </summary>
    Public Function ChkIfDemo() As Boolean
        Return IsDemo
    End Function

    ''' <summary>
    ''' Opens the single-user registration form modally through its default instance with OpenMode
    ''' 0. The menu variant uses 1; the multi-user client variant uses 2.
    ''' </summary>
    Public Sub ShowRegister()
        Dim frm As frm_Registration = frm_Registration
        frm.OpenMode = 0
        frm.ShowDialog()
    End Sub

    Public Sub ShowRegisterMultiUser()
        Dim frm As frm_RegistrationMU = frm_RegistrationMU
        frm.OpenMode = 0
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' This is the only one of the ShowRegister methods that catches errors, showing the message in
    ''' a critical message box instead of letting the exception propagate.
    ''' </summary>
    Public Sub ShowRegisterMultiUserfromClient()
        Try
            Dim frm As frm_RegistrationMU = frm_RegistrationMU
            frm.OpenMode = 2
            frm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message.ToString(), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub ShowRegisterMultiUserMnu()
        Dim frm As frm_RegistrationMU = frm_RegistrationMU
        frm.OpenMode = 1
        frm.ShowDialog()
    End Sub

    Public Function GetIsRegister() As Boolean
        Return IsActivate
    End Function

    ''' <summary>
    ''' The IsActivate20xx properties each pass through one module flag, IsActivate13 to
    ''' IsActivate19. Of these flags, code in this class sets only IsActivate19, inside
    ''' CheckSettings and CheckSettingsMultiUser.
    ''' </summary>
    Public ReadOnly Property IsActivate2011() As Boolean
        Get
            Return IsActivate13
        End Get
    End Property

    Public ReadOnly Property IsActivate2012() As Boolean
        Get
            Return IsActivate14
        End Get
    End Property

    ''' <summary>
    ''' Writes the module-level IsComboMachine flag, which every later read in this class consults.
    ''' The machine identifier picked in the constructor is not chosen again.
    ''' </summary>
    Public Property IsCombo() As Boolean
        Get
            Return IsComboMachine
        End Get
        Set(ByVal Value As Boolean)
            IsComboMachine = Value
        End Set
    End Property

    Public Sub ShowRegisterMnu()
        Dim frm As frm_Registration = frm_Registration
        frm.OpenMode = 1
        frm.ShowDialog()
    End Sub

    Public ReadOnly Property IsActivate2013() As Boolean
        Get
            Return IsActivate15
        End Get
    End Property

    Public ReadOnly Property IsActivate2014() As Boolean
        Get
            Return IsActivate16
        End Get
    End Property

    Public ReadOnly Property IsActivate2015() As Boolean
        Get
            Return IsActivate17
        End Get
    End Property

    Public ReadOnly Property IsActivate2016() As Boolean
        Get
            Return IsActivate18
        End Get
    End Property

    Public ReadOnly Property IsActivate2017() As Boolean
        Get
            Return IsActivate19
        End Get
    End Property

    Public ReadOnly Property Get_CDKey() As String
        Get
            Return CDKey
        End Get
    End Property

    ''' <summary>
    ''' Reads the stored activation key and compares it with GActKey. On a match it may set
    ''' IsActivate19 depending on the range CDKey falls in. Returns False when no key was read or
    ''' the keys differ.
    ''' </summary>
    Public Function CheckSettings(ByVal GActKey As String) As Boolean
        WriteErrorLog1("Activationkey:" & GActKey, "ErrorLog")
        Dim xml As String = ""
        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    ' Item(14) is zero-based, so this takes the 15th MainRegistryTable node. If
                    ' there are fewer nodes, Item returns Nothing, InnerText throws, the Catch
                    ' swallows it, and xml stays empty.
                    xml = ReadTextFile(Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(14).InnerText) & FileNameGMTReg)
                Catch ex As Exception
                End Try
            Else
                ' Left(..., 3) keeps only the drive root of the common application data folder,
                ' for example "C:\".
                xml = ReadTextFile(Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameGMTReg)
            End If
            If Len(Trim(xml)) > 0 Then
                Try
                    ' CChar(vbCrLf) keeps only the first character, the carriage return, so
                    ' IndexOf gives the zero-based position of the first line break, or -1 if
                    ' there is none. That position picks which fixed layout to slice.
                    If xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_0 Then
                        ' Mid counts from 1, so this takes characters 35 to 139; it returns fewer
                        ' characters, or none, when the text is shorter.
                        strActKey = Mid(xml, 35, 105)
                    ElseIf xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_1 Then
                        ' The second layout starts the key at character 39 and allows up to 1045
                        ' characters.
                        strActKey = Mid(xml, 39, 1045)
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            xml = ReadTextFile(Environment.CurrentDirectory & eREGISTRY)
            Try
                ' Val("31") and Val("32") are 31 and 32, so the key is characters 31 to 62 of the
                ' eREGISTRY file.
                strActKey = Mid(xml, Val("31"), Val("32"))
            Catch ex As Exception
            End Try

        End If
        ' Logs the key that was read; if no branch assigned it, the log shows an empty value.
        WriteErrorLog1("Decrypt Activationkey from Reg file :" & strActKey, "ErrorLog")
        ' VB string equality treats Nothing and "" as equal, so an empty slice also returns False
        ' here.
        If strActKey = Nothing Then
            Return False
        ElseIf strActKey <> GActKey Then
            Return False
        Else
            ' Once the keys match, non-combo machines always return True, and IsActivate19 is set
            ' only when CDKey passes the range test. Combo machines return False unless CDKey
            ' passes their own numeric test.
            If Not IsComboMachine Then
                ' And binds tighter than Or, so this is three separate range tests joined by Or;
                ' CDKey has to lie strictly between one pair of bounds.
                If (CDKey < G_B_KEY) = True And (CDKey > G_B_KEY1) = True Or (CDKey < G_B_Key_A_TO_F) = True And (CDKey > G_B_Key_A_TO_F_1) = True Or (CDKey < G_G_Key) = True And (CDKey > G_G_Key1) = True Then
                    IsActivate19 = True
                End If
            ElseIf Not (CLng(CDKey) >= 20170401) = True And CLng(CDKey) < 20180401 Then
                ' Not binds more loosely than =, so Not (a >= b) = True holds exactly when a < b.
                ' The flag is set only when CLng(CDKey) is below both literals. CLng throws on a
                ' non-numeric CDKey, and nothing here catches that.
                IsActivate19 = True
            Else
                Return False
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Appends one line, made of the message, a space, the current timestamp and a row of dashes,
    ''' to CurrentDirectory\FileName.txt. ".txt" is always added, so a FileName of "ActKey.txt"
    ''' writes to "ActKey.txt.txt". Any I/O error is swallowed, so logging never stops the caller.
    ''' </summary>
    Public Sub WriteErrorLog1(ByVal ErrMsg As Object, ByVal FileName As Object)
        Try
            Dim sw As StreamWriter = New StreamWriter(Environment.CurrentDirectory & "\" & FileName & ".txt", True)
            With sw
                ' Each line is flushed and the file closed straight away, so the log stays
                ' complete even if the process ends soon after.
                .WriteLine(ErrMsg & " " & Date.Now.ToString() & "-----------------------------")
            End With
            sw.Flush()
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Multi-user form of CheckSettings. It reads from the 16th registry node with the multi-user
    ''' file names and uses the GlobalIsUser3_* bounds for the range test.
    ''' </summary>
    Public Function CheckSettingsMultiUser(ByVal GActKey As String) As Boolean
        ' Has no initial value; if the combo read throws, xml stays Nothing, and Len of Nothing is
        ' 0, so no key is extracted.
        Dim xml As String

        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    xml = ReadTextFile(Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(15).InnerText) & FILEREGREGISTRYMU)
                Catch ex As Exception
                End Try
            Else
                xml = ReadTextFile(Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FILEREGREGISTRYMU)
            End If
            If Len(Trim(xml)) > 0 Then
                Try
                    If xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_0 Then
                        strActKey = Mid(xml, 35, 105)
                    ElseIf xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_1 Then
                        strActKey = Mid(xml, 39, 1045)
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            xml = ReadTextFile(Environment.CurrentDirectory & eREGISTRYMU)
            ' Writes the whole raw registration file text to ErrorLog.txt before it is sliced.
            WriteErrorLog1("Test ENC Registry file " & xml, "ErrorLog")
            Try
                strActKey = Mid(xml, Val("31"), Val("32"))
            Catch ex As Exception
            End Try
        End If

        WriteErrorLog1("Rx ActKey " & strActKey, "ErrorLog")

        If strActKey = Nothing Then
            Return False
        ElseIf strActKey <> GActKey Then
            Return False
        Else
            WriteErrorLog1("IsComboMachine " & IsComboMachine, "ErrorLog")
            WriteErrorLog1(" CDKey " & CDKey, "ErrorLog")

            If Not IsComboMachine Then
                ' Using the same precedence as in CheckSettings, each Not (x >= A) = True And Not
                ' (x <= B) = True pair holds when B < x < A. The flag is set if CDKey lies
                ' strictly inside any of the four GlobalIsUser3_* ranges.
                If Not (CLng(CDKey) >= Val(GlobalIsUser3_0)) = True And Not (CLng(CDKey) <= Val(GlobalIsUser3_0key)) = True Or Not (CLng(CDKey) >= Val(GlobalIsUser3_2)) = True And Not (CLng(CDKey) <= Val(GlobalIsUser3_2key)) = True Or Not (CLng(CDKey) >= Val(GlobalIsUser3_17)) = True And Not (CLng(CDKey) <= Val(GlobalIsUser3_17key)) = True Or Not (CLng(CDKey) >= Val(GlobalIsUser3_20)) = True And Not (CLng(CDKey) <= Val(GlobalIsUser3_20key)) = True Then
                    IsActivate19 = True
                End If
            ElseIf Not (CLng(CDKey) >= 20170401) = True And Not (CLng(CDKey) <= 20160331) = True Then
                ' For combo machines the flag needs CLng(CDKey) to lie strictly between the two
                ' literals; when it does not, the method returns False even though the keys
                ' matched.
                IsActivate19 = True
            Else
                Return False
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the expected activation key from the stored registration ID (strCDID) and the
    ''' machine ID. It also sets strCDID and the shared CDKey as side effects. Which derivation is
    ''' used depends on the numeric value of the leading characters of strCDID. It returns "" when
    ''' neither version test passes.
    ''' </summary>
    Public Function GetActKey() As String
        Dim CDIDStrPart1 As String, CDIDStrPart2 As String, CDIDStrPart3 As String
        Dim xml As String

        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    ' Uses the 12th registry node, which differs from the node CheckSettings
                    ' reads.
                    xml = ReadTextFile(Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(11).InnerText) & FileNameGMTReg)
                Catch ex As Exception
                End Try
            Else
                xml = ReadTextFile(Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameGMTReg)
            End If

            If Len(Trim(xml)) > 0 Then
                If xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_0 Then
                    ' Characters 4 to 35 of the combo registration text form the 32-character
                    ' registration ID; both layout branches take the same slice.
                    strCDID = Mid(xml, 4, 32)
                    CDKey = Mid(strCDID, 36, 20)
                ElseIf xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_1 Then
                    strCDID = Mid(xml, 4, 32)
                    CDKey = Mid(strCDID, 36, 20)
                End If
            End If

            ' The file argument already ends in ".txt", so WriteErrorLog1 writes to
            ' ActKey.txt.txt.
            WriteErrorLog1("Single User, Version 3.0 CDIDStr = " & strCDID & " CDKEY =IsRenewal " & CDKey, "ActKey.txt")

        Else

            ' Non-combo machines take the registration ID from the first 32 characters of
            ' eREGISTRY, and CDKey is its first 7 characters.
            xml = ReadTextFile(Environment.CurrentDirectory & eREGISTRY)
            If Len(Trim(xml)) > 0 Then
                Try
                    strCDID = Mid(xml, Val("1"), Val("32"))
                Catch ex As Exception
                    strCDID = ""
                End Try
            End If
            Try
                CDKey = Mid(strCDID, Val("1"), Val("7"))
            Catch ex As Exception
                CDKey = ""
            End Try

            WriteErrorLog1("Single User, Version 4.0 PDIDStr = " & strCDID & " CDKEY =IsRenewal " & CDKey, "ActKey.txt")
        End If

        '** Version 3.0
        If Not (Val(Left(strCDID, Val("7"))) >= Val(G_B_KEY)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(G_B_KEY1)) = True Or Not (Val(Left(strCDID, Val("7"))) >= Val(G_B_Key_A_TO_F)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(G_B_Key_A_TO_F_1)) = True Or Not (Val(Left(strCDID, Val("7"))) >= Val(G_G_Key)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(G_G_Key1)) = True Then
            ' Val reads only the leading number, so "1234567" gives 1234567 and "12AB" gives 12,
            ' while an empty ID gives 0. This branch runs when that value lies strictly inside one
            ' of the three G_* ranges. It splits the ID into 7-character pieces starting at
            ' positions 1, 9 and 17, so characters 8 and 16 are not used.
            CDIDStrPart1 = ConcatCDIDStr(Mid(strCDID, Val("1"), Val("7")), Val("9"), Val("20"))
            CDIDStrPart2 = ConcatCDIDStr(Mid(strCDID, Val("9"), Val("7")), Val("3"), Val("20"))
            CDIDStrPart3 = ConcatCDIDStr(Mid(strCDID, Val("17"), Val("7")), Val("8"), Val("20"))
            ' The three prepared pieces are paired with slices of the machine ID inside
            ' GetHScrambleActKey.
            GetActKey = GetHScrambleActKey(CDIDStrPart1, CDIDStrPart2, CDIDStrPart3)
        ElseIf Not (Val(Left(strCDID, 3)) >= 424) = True And Val(Left(strCDID, 3)) < 425 Then
            '***Version 4.0
            CDIDStrPart1 = ConcatKeyStr(Mid(strCDID, 1, 12), 9, 20)
            ' In this branch the slices overlap: characters 1 to 12, 11 to 19 and 18 to 31. By the
            ' precedence rule above, the test before it holds when the first three characters read
            ' as a number below 424.
            CDIDStrPart2 = ConcatKeyStr(Mid(strCDID, 11, 9), 9, 20)
            CDIDStrPart3 = ConcatKeyStr(Mid(strCDID, 18, 14), 9, 20)
            GetActKey = getHScrambleCombo(CDIDStrPart1, CDIDStrPart2, CDIDStrPart3)
        Else
            ' No recognised ID format gives an empty key, which can never equal a non-empty key
            ' passed to CheckSettings.
            GetActKey = ""
        End If
    End Function

    ''' <summary>
    ''' Multi-user form of GetActKey. Besides reading the registration ID, it also locates the users
    ''' file and stores the user count in NoofUsersGlobal before deriving the key, because the count
    ''' becomes part of the third key piece.
    ''' </summary>
    Public Function GetActKeyMultiUser() As String
        Dim CDIDStrPart1 As String, CDIDStrPart2 As String, CDIDStrPart3 As String
        Dim xml As String = ""
        Dim c As String = ""

        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    ' The registration file comes from the 13th registry node and the users folder
                    ' from the 14th; c is built from the folder and FileNameUsers.
                    xml = ReadTextFile(Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(12).InnerText) & FILEREGREGISTRYMU)
                    c = Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(13).InnerText) & FileNameUsers
                Catch ex As Exception
                End Try
            Else
                xml = ReadTextFile(Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FILEREGREGISTRYMU)
                c = Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameUsers
            End If

            If Len(Trim(xml)) > 0 Then
                If xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_0 Then
                    strCDID = Mid(xml, 4, 32)
                    CDKey = Mid(strCDID, 36, 20)
                ElseIf xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_1 Then
                    strCDID = Mid(xml, 4, 32)
                    CDKey = Mid(strCDID, 36, 20)
                End If
            End If

        Else

            ' For non-combo machines, c is just the current directory, not a file path.
            c = Environment.CurrentDirectory
            xml = ReadTextFile(Environment.CurrentDirectory & eREGISTRYMU)

            If Len(Trim(xml)) > 0 Then
                Try
                    strCDID = Mid(xml, Val("1"), Val("32"))
                Catch ex As Exception
                    strCDID = ""
                End Try
            End If

            Try
                CDKey = Mid(strCDID, Val("1"), Val("7"))
            Catch ex As Exception
                CDKey = ""
            End Try
        End If

        If Len(strMachineID) = 0 Then
            If ChkIfDemo() Then
                ' GetLasts8i("") pads to 16 zeros, so a demo machine without an identifier counts
                ' users against "0000000000000000".
                strMachineID = Left(GetLasts8i(""), 16)
            End If
        End If
        ' The count must be stored before the key pieces below are built, because both
        ' ConcatCDIDStr and getHScrambleMultiuser read NoofUsersGlobal.
        NoofUsersGlobal = GetNoOfUsers(c, strMachineID)

        ' The range test matches the one in CheckSettingsMultiUser but is applied to Val of the
        ' first seven ID characters.
        If Not (Val(Left(strCDID, Val("7"))) >= Val(GlobalIsUser3_0)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(GlobalIsUser3_0key)) = True Or Not (Val(Left(strCDID, Val("7"))) >= Val(GlobalIsUser3_2)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(GlobalIsUser3_2key)) = True Or Not (Val(Left(strCDID, Val("7"))) >= Val(GlobalIsUser3_17)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(GlobalIsUser3_17key)) = True Or Not (Val(Left(strCDID, Val("7"))) >= Val(GlobalIsUser3_20)) = True And Not (Val(Left(strCDID, Val("7"))) <= Val(GlobalIsUser3_20key)) = True Then
            CDIDStrPart1 = ConcatCDIDStr(Mid(strCDID, Val("1"), Val("7")), Val("7"), Val("20"))
            CDIDStrPart2 = ConcatCDIDStr(Mid(strCDID, Val("9"), Val("7")), Val("9"), Val("20"))
            ' The user count takes the place of the fixed 9 used for the other pieces, and the
            ' last argument is 31 instead of 20.
            CDIDStrPart3 = ConcatCDIDStr(Mid(strCDID, Val("17"), Val("7")), NoofUsersGlobal, Val("31"))
            GetActKeyMultiUser = getHScrambleMultiuser(CDIDStrPart1, CDIDStrPart2, CDIDStrPart3)
        ElseIf Not (Val(Left(strCDID, Val("6"))) >= Val("424")) = True And Val(Left(strCDID, Val("6"))) < Val("425") Then
            CDIDStrPart1 = ConcatKeyStr(Mid(strCDID, 1, 12), 9, 20)
            CDIDStrPart2 = ConcatKeyStr(Mid(strCDID, 11, 9), 9, 20)
            ' In the version-4 layout, the user count goes into the third piece only.
            CDIDStrPart3 = ConcatKeyStr(Mid(strCDID, 18, 14), NoofUsersGlobal, Val("20"))
            GetActKeyMultiUser = getHScrambleCombo(CDIDStrPart1, CDIDStrPart2, CDIDStrPart3)
        Else
            GetActKeyMultiUser = ""
        End If
    End Function

    ''' <summary>
    ''' Returns every line of the file joined with no separators, so "ab" and "cd" on two lines give
    ''' "abcd". A missing file gives an empty string.
    ''' </summary>
    Public Shared Function GetToken(ByVal FilePath As String) As String
        Dim fso As New Scripting.FileSystemObject
        Dim objstream As StreamReader
        Dim a As String = ""
        If File.Exists(FilePath) = True Then
            fso.OpenTextFile(FilePath, Scripting.IOMode.ForReading, True, Scripting.Tristate.TristateUseDefault)
            objstream = New StreamReader(FilePath)

            ' Peek returns -1 at end of stream, which ends the loop after the last line.
            While objstream.Peek <> -1
                a = a & objstream.ReadLine()
            End While

            objstream.Close()
            objstream.Dispose()
            objstream = Nothing
        End If
        fso = Nothing
        Return a
    End Function

    ''' <summary>
    ''' Returns the raw CD key block and fills key1 to key3 through ByRef. If no layout branch runs,
    ''' the keys keep whatever values the caller passed in, and the return value is "".
    ''' </summary>
    Public Function GetCDKeyStr(ByRef key1 As String, ByRef key2 As String, ByRef key3 As String) As String

        Dim xml As String
        Dim GCDKey As String = ""
        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    ' Uses the 11th registry node; each reader in this class picks its own node
                    ' index.
                    xml = ReadTextFile(Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(10).InnerText) & FileNameGMTReg)
                Catch ex As Exception
                End Try
            Else
                xml = ReadTextFile(Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameGMTReg)
            End If

            If Len(Trim(xml)) > 0 Then
                Try
                    If xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_0 Then
                        ' Both layouts take characters 36 to 75. The first layout then uses
                        ' 5-character groups at 1, 7 and 13; the second uses 6-character groups at
                        ' 1, 8 and 15.
                        GCDKey = Mid(xml, 36, 40)
                        key1 = Mid(GCDKey, Val("1"), Val("5"))
                        key2 = Mid(GCDKey, Val("7"), Val("5"))
                        key3 = Mid(GCDKey, Val("13"), Val("5"))
                    ElseIf xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_1 Then
                        GCDKey = Mid(xml, 36, 40)
                        key1 = Mid(GCDKey, Val("1"), Val("6"))
                        key2 = Mid(GCDKey, Val("8"), Val("6"))
                        key3 = Mid(GCDKey, Val("15"), Val("6"))
                    End If

                Catch ex As Exception
                End Try
            End If
        Else
            ' Non-combo machines read the first 40 characters of eREGISTRY and split them into
            ' 6-character groups at 1, 8 and 15.
            xml = ReadTextFile(Environment.CurrentDirectory & eREGISTRY)
            Try
                GCDKey = Mid(xml, Val("1"), Val("40"))
                key1 = Mid(GCDKey, Val("1"), Val("6"))
                key2 = Mid(GCDKey, Val("8"), Val("6"))
                key3 = Mid(GCDKey, Val("15"), Val("6"))
            Catch ex As Exception
            End Try

        End If
        Return GCDKey
    End Function

    ''' <summary>
    ''' Multi-user form of GetCDKeyStr, reading from the 14th registry node and the multi-user file
    ''' names.
    ''' </summary>
    Public Function GetCDKeyStrMultiUser(ByRef key1 As String, ByRef key2 As String, ByRef key3 As String) As String
        Dim xml As String, GCDKey As String = ""

        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    xml = ReadTextFile(Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(13).InnerText) & FileNameGMTRegMU)
                Catch ex As Exception
                End Try
            Else
                xml = ReadTextFile(Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameGMTRegMU)
            End If

            If Len(Trim(xml)) > 0 Then
                Try
                    If xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_0 Then
                        GCDKey = Mid(xml, 36, 40)
                        key1 = Mid(GCDKey, Val("1"), Val("5"))
                        key2 = Mid(GCDKey, Val("7"), Val("5"))
                        key3 = Mid(GCDKey, Val("13"), Val("5"))
                    ElseIf xml.IndexOf(CChar(vbCrLf)) = xmlver_tagxmlv1_1 Then
                        GCDKey = Mid(xml, 36, 40)
                        key1 = Mid(GCDKey, Val("1"), Val("6"))
                        key2 = Mid(GCDKey, Val("8"), Val("6"))
                        key3 = Mid(GCDKey, Val("15"), Val("6"))
                    End If

                Catch ex As Exception
                End Try
            End If
        Else
            xml = ReadTextFile(Environment.CurrentDirectory & eREGISTRYMU)
            Try
                ' The non-combo multi-user layout is 32 characters with 7-character groups at 1, 9
                ' and 17, which are the same positions GetActKeyMultiUser slices.
                GCDKey = Mid(xml, Val("1"), Val("32"))
                key1 = Mid(GCDKey, Val("1"), Val("7"))
                key2 = Mid(GCDKey, Val("9"), Val("7"))
                key3 = Mid(GCDKey, Val("17"), Val("7"))
            Catch ex As Exception
            End Try
        End If
        Return GCDKey
    End Function

    ''' <summary>
    ''' Declared without As, so the result is typed Object even though it is always a joined string.
    ''' It combines three machine-ID slices with the three registration pieces via GetCDIDStrMU, and
    ''' the third machine slice is built with the user count.
    ''' </summary>
    Public Function getHScrambleMultiuser(ByVal scdKey1 As String, ByVal scdKey2 As String, ByVal scdKey3 As String)

        Dim scrambledHID As String = GetLasts8i(strMachineID)
        ' The machine ID is padded to 16 characters first. Slices at 6 and 9 with length 8 cover
        ' characters 6 to 13 and 9 to 16, overlapping on characters 9 to 13.
        Dim str1 As String = Mid(scrambledHID, 6, 8)
        Dim str2 As String = Mid(scrambledHID, 9, 8)
        Dim str3 As String = Mid(scrambledHID, 20, 8)
        str1 = ConcatCDIDStr(str1, 9, 20)
        str2 = ConcatCDIDStr(str2, 9, 20)
        ' NoofUsersGlobal has to be current before this call; GetActKeyMultiUser sets it just
        ' beforehand.
        str3 = ConcatCDIDStr(str3, NoofUsersGlobal, 20)
        Dim rstr1 As String = GetCDIDStrMU(str1, scdKey1)
        Dim rstr2 As String = GetCDIDStrMU(str2, scdKey2)
        Dim rstr3 As String = GetCDIDStrMU(str3, scdKey3)

        ' The three results are joined with CRLF between them, which gives the three-line key
        ' format the Check methods compare against.
        Dim finaldata() As String = {rstr1, vbCrLf, rstr2, vbCrLf, rstr3}
        Return String.Join("", finaldata)

    End Function

    ''' <summary>
    ''' Single-user counterpart of getHScrambleMultiuser. It uses the fixed 9 for all three machine
    ''' pieces and GetCDIDStr to combine them.
    ''' </summary>
    Private Function GetHScrambleActKey(ByVal Str1 As String, ByVal Str2 As String, ByVal Str3 As String) As String
        Dim scrambledHID As String = GetLasts8i(strMachineID)
        Dim part1 As String = Mid(scrambledHID, 6, 8)
        Dim part2 As String = Mid(scrambledHID, 9, 8)
        Dim part3 As String = Mid(scrambledHID, 20, 8)

        part1 = ConcatCDIDStr(part1, 9, 20)
        part2 = ConcatCDIDStr(part2, 9, 20)
        part3 = ConcatCDIDStr(part3, 9, 20)

        Dim rstr1 As String = GetCDIDStr(part1, Str1)
        Dim rstr2 As String = GetCDIDStr(part2, Str2)
        Dim rstr3 As String = GetCDIDStr(part3, Str3)

        Dim finaldata() As String = {rstr1, vbCrLf, rstr2, vbCrLf, rstr3}
        Return String.Join("", finaldata)

    End Function

    ''' <summary>
    ''' Version-4 key combiner. In demo mode it first looks up the machine ID again from the marker
    ''' files, in the order csGMine1 to csGMine4, and clears it if none is present. That overwrites
    ''' strMachineID for every later call on this instance.
    ''' </summary>
    Public Function getHScrambleCombo(ByVal scdKey1 As String, ByVal scdKey2 As String, ByVal scdKey3 As String) As String
        Dim CDIDStrPart1 As String, CDIDStrPart2 As String, CDIDStrPart3 As String
        If ChkIfDemo() Then

            If File.Exists(Environment.CurrentDirectory & csGMine1) Then
                Try
                    strMachineID = GMine.RegID
                Catch ex As Exception
                End Try

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine2) Then
                Try
                    Dim ObjHD As New HardDiskNumberClass()
                    strMachineID = GetHScrambleGST(UCase(Trim(ObjHD.GetHardDiskID_Windows_MS())))
                Catch ex As Exception
                End Try

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine3) Then
                Try
                    Dim AuthKey As String() = New String((1) - 1) {}
                    AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                    Dim ObjBasic As New ExtExpress.BasicAuth(AuthKey)
                    strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
                Catch ex As Exception
                End Try

            ElseIf File.Exists(Environment.CurrentDirectory & csGMine4) Then
                Try
                    Dim AuthKey As String() = New String((1) - 1) {}
                    AuthKey(0) = "YOUR_BASIC_AUTH_KEY"
                    Dim ObjBasic As New Express.BasicAuth(AuthKey)
                    strMachineID = ObjBasic.GetHyperVMotherBoaordSerialNo()
                Catch ex As Exception
                End Try

            Else
                strMachineID = ""
            End If

        End If

        ' The slices come from the machine ID padded to 16 characters, at the same positions the
        ' other combiners use.
        Dim scrambledHID As String = GetLasts8i(strMachineID)
        CDIDStrPart1 = Mid(scrambledHID, 6, 8)
        CDIDStrPart2 = Mid(scrambledHID, 9, 8)
        CDIDStrPart3 = Mid(scrambledHID, 20, 8)

        CDIDStrPart1 = ConcatKeyStr(CDIDStrPart1, 9, 20)
        CDIDStrPart2 = ConcatKeyStr(CDIDStrPart2, 9, 20)
        CDIDStrPart3 = ConcatKeyStr(CDIDStrPart3, 9, 20)

        Dim rstr1, rstr2, rstr3 As String

        ' Only the trimmed length of scdKey1 decides the format: 20 characters select GetKeyStr
        ' and 25 select GetKeyStr1. Any other length leaves all three results Nothing, and
        ' String.Join treats Nothing as empty, so the result is just two CRLFs.
        If Len(Trim(scdKey1)) = 20 Then

            rstr1 = GetKeyStr(CDIDStrPart1, scdKey1)
            rstr2 = GetKeyStr(CDIDStrPart2, scdKey2)
            rstr3 = GetKeyStr(CDIDStrPart3, scdKey3)
        ElseIf Len(Trim(scdKey1)) = 25 Then

            rstr1 = GetKeyStr1(CDIDStrPart1, scdKey1)
            rstr2 = GetKeyStr1(CDIDStrPart2, scdKey2)
            rstr3 = GetKeyStr1(CDIDStrPart3, scdKey3)

        End If

        Dim finaldata() As String = {rstr1, vbCrLf, rstr2, vbCrLf, rstr3}
        Return String.Join("", finaldata)

    End Function

    ''' <summary>
    ''' Pads with zeros on the right up to 16 characters, or keeps the first 16. For example, "ABC"
    ''' gives "ABC0000000000000", and a 20-character ID loses its last four characters.
    ''' </summary>
    Private Function GetLasts8i(ByVal HID As String) As String
        Dim padding As String = "0000000000000000"
        If Len(HID) < 16 Then
            GetLasts8i = HID & Left(padding, Val("16") - Len(HID))
        Else
            GetLasts8i = Left(HID, Val("16"))
        End If
    End Function

    ''' <summary>
    ''' Finds the users file, works out the machine ID to count against, and returns the user count;
    ''' it also stores the count in NoofUsersGlobal. xmlstr is passed on ByRef, so GetNoOfUsers can
    ''' fill it for the caller.
    ''' </summary>
    Public Function GetUserInfo(ByRef xmlstr As String) As Integer

        Dim xml As String = ""
        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    ' Uses the 21st registry node; combo machines get a full file path, while
                    ' non-combo machines get only the current directory.
                    xml = Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(20).InnerText) & FileNameUsers
                Catch ex As Exception
                End Try
            Else
                xml = Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameUsers
            End If
            ' A demo machine without an identifier uses 16 zeros, matching GetActKeyMultiUser.
            If Len(strMachineID) = 0 AndAlso ChkIfDemo() Then
                strMachineID = Left(GetLasts8i(""), 16)
            End If

            ' When the eHDriveVer marker is present, the csGMine2 marker is absent and one of the
            ' info files exists, the stored machine ID is cut to its first 8 characters. The
            ' change stays in strMachineID and affects every later key derivation on this object.
            If File.Exists(Environment.CurrentDirectory & eHDriveVer) = True And File.Exists(Environment.CurrentDirectory & csGMine2) = False Then
                ' These two paths are checked exactly as given, without the current-directory
                ' prefix the other markers use.
                If File.Exists(FileNameInfo1) Or File.Exists(FileNameInfo2) Then
                    strMachineID = Left(strMachineID, 8)
                End If
            End If

        Else
            xml = Environment.CurrentDirectory
        End If
        NoofUsersGlobal = GetNoOfUsers(xml, strMachineID, xmlstr)
        Return NoofUsersGlobal
    End Function

    ''' <summary>
    ''' Recomputes the user count the same way GetUserInfo does, using the 22nd registry node for
    ''' the folder, then saves the count as text with the user list and machine ID. It returns the
    ''' result of SaveNoOfUsers.
    ''' </summary>
    Public Function SaveUserInfo(ByVal Userlist As String) As Boolean
        Dim xml As String = ""
        If IsComboMachine Then
            If File.Exists(Environment.CurrentDirectory & FILEREGREGISTRY) Then
                Try
                    Dim xmldoc As Xml.XmlDocument
                    xmldoc = New Xml.XmlDocument
                    xmldoc.Load(Environment.CurrentDirectory & FILEREGREGISTRY)
                    xml = Trim(xmldoc.SelectNodes("Registry/MainRegistryTable").Item(21).InnerText) & FileNameUsers
                Catch ex As Exception
                End Try
            Else
                xml = Left(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 3) & FileNameUsers
            End If
            If Len(strMachineID) = 0 AndAlso ChkIfDemo() Then
                strMachineID = Left(GetLasts8i(""), 16)
            End If

            If File.Exists(Environment.CurrentDirectory & eHDriveVer) = True And File.Exists(Environment.CurrentDirectory & csGMine2) = False Then
                If File.Exists(FileNameInfo1) Or File.Exists(FileNameInfo2) Then
                    strMachineID = Left(strMachineID, 8)
                End If
            End If
        Else
            xml = Environment.CurrentDirectory
        End If

        NoofUsersGlobal = GetNoOfUsers(xml, strMachineID)

        ' NoofUsersGlobal is refreshed just before this call, so the count that gets saved
        ' reflects the current file rather than an older value.
        Return SaveNoOfUsers(xml, CStr(NoofUsersGlobal), Userlist, strMachineID)

    End Function
End Class
