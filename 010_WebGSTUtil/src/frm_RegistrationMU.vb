' Registers a multi-user installation by checking a three-part CD key and a three-part activation
' key against a registration ID built from this machine. The check runs either locally (btnOk,
' then getHScrambleMultiuser) or through a web service (getHScrambleMultiuser_Service). The
' service path fills the form's boxes and then runs the local path. On success it writes key
' files, sets global flags in FC4S and runs pending upgrade or media steps that are driven by
' marker files in the startup folder. The close button reads a day count from an expiry or
' validity file to decide whether cdkey.dat is removed, and closing the form in modes 0 or 3 can
' end other processes by name.
Imports Storage

Public Class frm_RegistrationMU

    Dim Fs As New Scripting.FileSystemObject
    ''' <summary>
    ''' Three slices of the decoded registration ID, each encoded. The getHScramble methods set them
    ''' before subOpenWindow and subOnclick write them to the key files, so those writers depend on
    ''' that order.
    ''' </summary>
    Dim akey1, akey2, akey3 As String
    ''' <summary>
    ''' Decoded key parts produced from akey1-3 and the entered CD key. Each must be non-empty and
    ''' equal its activation box for registration to succeed.
    ''' </summary>
    Dim RegID1, RegID2, RegID3 As String
    ''' <summary>
    ''' True only while a successful registration is being applied. FormClosing checks it so that a
    ''' close at that point does not end the other processes. btnOk resets it at the start of each
    ''' attempt.
    ''' </summary>
    Dim isUpWorking As Boolean = False
    ''' <summary>
    ''' Open mode stored by SendOption. FormClosing acts only on 0 and 3; other values close the
    ''' form with no further effect.
    ''' </summary>
    Dim censorScreen As Integer = 0

    Public Declare Ansi Function GetHardDiskId Lib "HDisk.dll" () As Long

    ''' <summary>
    ''' Records the open mode. In local-start mode it also marks the window title as local, using
    ''' the version text held in FC4S.
    ''' </summary>
    Public Sub SendOption(ByVal openType As Integer)
        censorScreen = openType
        If FC4S.plngOCSLOCALSTART Then
            Me.Text = "Registration - " & FC4S.pstrOCSVERSIONFlavour & " (Local)"
        End If
    End Sub

    ''' <summary>
    ''' How ClsMain opens the form (0 at the start, 1 from the menu, 2 from a client): the option
    ''' that SendOption takes.
    ''' </summary>
    Public Property OpenMode() As Integer
        Get
            Return censorScreen
        End Get
        Set(ByVal value As Integer)
            SendOption(value)
        End Set
    End Property

    Private Sub frm_RegistrationMU_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Ensures an empty cdkey.dat exists before the registration ID is built, so the existence
        ' check on the next line passes unless creation threw.
        If Not System.IO.File.Exists(Application.StartupPath & "\cdkey.dat") Then
            Dim cka As System.IO.FileStream = System.IO.File.Create(Application.StartupPath & "\cdkey.dat")
            cka.Close()
        End If
        If System.IO.File.Exists(Application.StartupPath & "\cdkey.dat") Then
            Try
                ' The single extension is passed wrapped in literal double quotes, and the same
                ' quoted form is used in getHScrambleMultiuser_Service. Any failure is swallowed,
                ' which leaves the registration ID box as designed.
                Dim ftypes(0) As String
                ftypes(0) = """.dat"""
                FC4S.gstrRegCDKEY2033 = encryptName(funGetSystemID(ftypes))
                txt_RegID.Text = FC4S.gstrRegCDKEY2033
            Catch vEx As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In mode 0 (or 3), unless a registration is in progress, every process with the given name is
    ''' asked to close its main window. Processes that have not exited by the next check are killed,
    ''' and errors such as access denied are ignored.
    ''' </summary>
    Private Sub frm_RegistrationMU_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If censorScreen = 0 Then
            If isUpWorking = False Then
                Try
                    Dim p As Process
                    For Each p In System.Diagnostics.Process.GetProcessesByName("WebGSTMain")
                        ' HasExited is checked straight after the close request with no wait, so a
                        ' process that needs time to shut down is killed.
                        Dim r As Boolean = p.CloseMainWindow()
                        If Not p.HasExited Then
                            p.Kill()
                        End If
                    Next
                Catch vEx As Exception
                End Try
            End If
        ElseIf censorScreen = 3 Then
            ' Same close-then-kill sequence as mode 0, applied to a different process name.
            If isUpWorking = False Then
                Try
                    Dim p As Process
                    For Each p In System.Diagnostics.Process.GetProcessesByName("WebGSTUpload")
                        Dim r As Boolean = p.CloseMainWindow()
                        If Not p.HasExited Then
                            p.Kill()
                        End If
                    Next
                Catch vEx As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        btnOk()
    End Sub

    ''' <summary>
    ''' Applies pending work marked by files in the startup folder. Each block has its own Try, so a
    ''' failed upgrade does not stop the media step or the license restore.
    ''' </summary>
    Private Sub subUPSTARTProcess()
        Try
            Try
                If System.IO.File.Exists(Application.StartupPath & "\upgrade.dat") Then
                    ' The marker is backed up before the upgrade runs and deleted only after the
                    ' restart succeeds. If either step throws, the .dat file stays and the same
                    ' work is found again next time.
                    System.IO.File.Copy(Application.StartupPath & "\upgrade.dat", Application.StartupPath & "\upgrade.bak", True)
                    subExecuteUpgrade()
                    subRestartServices()
                    System.IO.File.Delete(Application.StartupPath & "\upgrade.dat")
                End If
            Catch vEx As Exception
                MsgBox(vEx.Message, MsgBoxStyle.Critical)
            End Try
            Try
                If System.IO.File.Exists(Application.StartupPath & "\media.dat") Then
                    System.IO.File.Copy(Application.StartupPath & "\media.dat", Application.StartupPath & "\media.bak", True)
                    subExecuteMediaUpgrade()
                    subRestartServices()
                    System.IO.File.Delete(Application.StartupPath & "\media.dat")
                End If
            Catch vEx As Exception
            End Try
            Try
                ' Restores license.dat from its backup only when it is missing. A missing backup
                ' throws, and that exception is ignored.
                If Not System.IO.File.Exists(Application.StartupPath & "\license.dat") Then
                    System.IO.File.Copy(Application.StartupPath & "\license.bak", Application.StartupPath & "\license.dat", True)
                End If
            Catch vEx As Exception
            End Try
        Catch vEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A variant of getHScrambleMultiuser that uses the GlobalModule single-user encoders. It
    ''' returns Nothing, and callers see its effect only through the form, the files and FC4S.
    ''' </summary>
    Public Function getHScrambleMultiuser_GoldMine(ByVal scdKey1 As String, ByVal scdKey2 As String, ByVal scdKey3 As String) As Object
        Dim myValues As String = decryptName(Me, txt_RegID.Text)
        ' Takes three slices of the decoded registration ID, starting at characters 1, 5 and 10.
        ' Each slice is encoded with its own pair of parameters.
        akey1 = Mid(myValues, 1, 4)
        akey2 = Mid(myValues, 5, 9)
        akey3 = Mid(myValues, 10, 12)
        akey1 = GlobalModule.SingleUSERgetSysEncodeString(akey1, 3, 1)
        akey2 = GlobalModule.SingleUSERgetSysEncodeString(akey2, 4, 1)
        akey3 = GlobalModule.SingleUSERgetSysEncodeString(akey3, 5, 1)

        RegID1 = GlobalModule.funSingleUSRdecode(akey1, scdKey1)
        RegID2 = GlobalModule.funSingleUSRdecode(akey2, scdKey2)
        RegID3 = GlobalModule.funSingleUSRdecode(akey3, scdKey3)

        ' If any decoded part is empty, the method ends with no message. Only a non-empty mismatch
        ' shows the invalid-key balloon.
        If RegID1 <> "" And RegID2 <> "" And RegID3 <> "" Then
            If RegID1 = txt_ACT1.Text And RegID2 = txt_ACT2.Text And RegID3 = txt_ACT3.Text Then
                isUpWorking = True
                ' The numeric value of the first CD key part chooses the feature flags. For
                ' example, 2500 turns on attendance and media sync but not branch sync. Values
                ' outside 1000-3999 leave all four flags as they were.
                Dim clientCount As Integer = CInt(Val(txt_CDKey1.Text))
                If clientCount >= 1000 And clientCount <= 1999 Then
                    FC4S.plngFAXCHALANTYPE = True
                    FC4S.plngAttendanceSync = True
                    FC4S.plngMediaSync = False
                    FC4S.plngBranchSync = False
                ElseIf clientCount >= 2000 And clientCount < 3000 Then
                    FC4S.plngFAXCHALANTYPE = True
                    FC4S.plngAttendanceSync = True
                    FC4S.plngMediaSync = True
                    FC4S.plngBranchSync = False
                ElseIf clientCount >= 3000 And clientCount < 4000 Then
                    FC4S.plngFAXCHALANTYPE = True
                    FC4S.plngAttendanceSync = False
                    FC4S.plngMediaSync = False
                    FC4S.plngBranchSync = True
                End If
                ' Runs after the flags are set, because subOpenWindow reads plngMediaSync to
                ' decide whether reg3.dat is written.
                subOpenWindow()
                Dim mydes As String = ""
                Try
                    ' Uses the last four characters of the trimmed registration ID. For example,
                    ' "K1234567Q" gives "567Q". An ID of four characters or fewer falls back to
                    ' the first four of decryptName on an empty string.
                    If Len(Trim(txt_RegID.Text)) > 4 Then
                        mydes = Strings.Right(Trim(txt_RegID.Text), 4)
                    Else
                        mydes = Strings.Left(decryptName(Me, ""), 4)
                    End If
                Catch vEx As Exception
                End Try
                ' The folder is the drive root of the application-data path (for example "C:\")
                ' followed by the registration folder name. The client count is passed as text
                ' after Val, so an empty box gives "0".
                GlobalModule.funReadValue(Strings.Left(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), 3) & "WebGSTReg", CStr(Val(txt_Noofclients.Text)), mydes)
                ' Reset before Me.Close, so FormClosing in mode 0 or 3 still ends the named
                ' processes after this path.
                isUpWorking = False
                FC4S.gstrCDKEY = True
                ' Only the 1000-1999 CD key range runs the pending upgrade, media and license
                ' steps.
                If clientCount >= 1000 And clientCount < 2000 Then
                    subUPSTARTProcess()
                End If
                Me.Close()
            Else
                GlobalModule.wToolTip.ShowBaloon(txt_ACT1, "Invalid Key", "The entered key is not valid.", 3000, ToolTipIcon.Error)
                txt_ACT1.Focus()
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes reg.dat in the registration folder at the drive root of application data, then copies
    ''' it to several sibling names. The folder must already exist, because CreateTextFile does not
    ''' create folders.
    ''' </summary>
    Private Sub subOpenWindow()
        Dim objTextStream As Scripting.TextStream
        Dim objFSO As New Scripting.FileSystemObject
        Dim strFileName As String
        Dim strPath As String = ""
        strPath = Strings.Left(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), 3) & "WebGSTReg"
        strFileName = strPath & "\reg.dat"
        If objFSO.FileExists(strFileName) Then
            objFSO.DeleteFile(strFileName, True)
        End If
        ' Overwrite is on and Unicode is off, so the three lines are written as single-byte text:
        ' the CD key, the encoded ID slices and the activation key, each joined with "-".
        objTextStream = objFSO.CreateTextFile(strFileName, True, False)
        objTextStream.WriteLine(txt_CDKey1.Text & "-" & txt_CDKey2.Text & "-" & txt_CDKey3.Text)
        objTextStream.WriteLine(akey1 & "-" & akey2 & "-" & akey3)
        objTextStream.WriteLine(txt_ACT1.Text & "-" & txt_ACT2.Text & "-" & txt_ACT3.Text)
        objTextStream.Close()
        objTextStream = Nothing
        ' Forces collection and pending finalizers before the File.Copy calls, so no unreferenced
        ' COM wrapper from the text stream is still alive when reg.dat is copied.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        strFileName = strPath & "\reg1.dat"
        If System.IO.File.Exists(strFileName) Then
            System.IO.File.Delete(strFileName)
        End If
        System.IO.File.Copy(strPath & "\reg.dat", strFileName)
        strFileName = strPath & "\reg2.dat"
        If System.IO.File.Exists(strFileName) Then
            System.IO.File.Delete(strFileName)
        End If
        System.IO.File.Copy(strPath & "\reg.dat", strFileName)
        strFileName = strPath & "\reg1.dat"
        If System.IO.File.Exists(strFileName) Then
            System.IO.File.Delete(strFileName)
        End If
        If FC4S.plngMediaSync Then
            System.IO.File.Copy(strPath & "\reg.dat", strFileName)
            strFileName = strPath & "\reg3.dat"
            If System.IO.File.Exists(strFileName) Then
                System.IO.File.Delete(strFileName)
            End If
        End If
        System.IO.File.Copy(strPath & "\reg.dat", strFileName)
        strFileName = strPath & "\reg4.dat"
        If System.IO.File.Exists(strFileName) Then
            System.IO.File.Delete(strFileName)
        End If
        System.IO.File.Copy(strPath & "\reg.dat", strFileName)
        strFileName = strPath & "\reg5.dat"
        If System.IO.File.Exists(strFileName) Then
            System.IO.File.Delete(strFileName)
        End If
        System.IO.File.Copy(strPath & "\reg.dat", strFileName)
        ' The stored status depends only on whether config.ini exists in the startup folder at
        ' this moment.
        If Not System.IO.File.Exists(Application.StartupPath & "\config.ini") Then
            GlobalModule.subSaveSetting("RegStatus", "Pending")
        Else
            GlobalModule.subSaveSetting("RegStatus", "Done")
        End If
    End Sub

    ''' <summary>
    ''' Writes the same three key lines as subOpenWindow, but to regkeys.txt in the startup folder.
    ''' A failed delete is ignored because CreateTextFile overwrites anyway.
    ''' </summary>
    Private Sub subOnclick()
        Dim objTextStream As Scripting.TextStream
        Dim objFSO As New Scripting.FileSystemObject
        Dim strFileName As String = Application.StartupPath & "\regkeys.txt"
        If objFSO.FileExists(strFileName) Then
            Try
                objFSO.DeleteFile(strFileName, True)
            Catch vEx As Exception
            End Try
        End If
        objTextStream = objFSO.CreateTextFile(strFileName, True, False)
        objTextStream.WriteLine(txt_CDKey1.Text & "-" & txt_CDKey2.Text & "-" & txt_CDKey3.Text)
        objTextStream.WriteLine(akey1 & "-" & akey2 & "-" & akey3)
        objTextStream.WriteLine(txt_ACT1.Text & "-" & txt_ACT2.Text & "-" & txt_ACT3.Text)
        objTextStream.Close()
        objTextStream = Nothing
        objFSO = Nothing
    End Sub

    ''' <summary>
    ''' Shapes a MAC-address string so it can be compared with the system key returned by the
    ''' service.
    ''' </summary>
    Public Function makeString16Charlong(strValue1 As String) As String
        Dim tempstr1 As String
        Dim valstr As String = " "
        If Len(strValue1) < 16 Then
            tempstr1 = strValue1 & Strings.Left(valstr, 16 - Len(strValue1))
        Else
            ' Inputs of 16 characters or more are cut to their first 16.
            tempstr1 = Strings.Left(strValue1, 16)
        End If
        makeString16Charlong = tempstr1
    End Function

    ''' <summary>
    ''' Decodes the value, then replaces characters with numbers taken from getCrossFldIDPadded. The
    ''' result is compared with the service's system key.
    ''' </summary>
    Private Function funSingleUSRencodeRegID(ByVal strValue1 As String) As String
        strValue1 = decryptName(Me, strValue1)
        ' The loop count is fixed from the decoded length before the first replacement. Each pass
        ' reads character i of the already changed string and replaces every occurrence of it. For
        ' example, "A" becomes "26".
        For i As Integer = 1 To Len(strValue1)
            strValue1 = Replace(strValue1, Mid(strValue1, i, 1), CStr(getCrossFldIDPadded(Mid(strValue1, i, 1))))
        Next
        funSingleUSRencodeRegID = strValue1
    End Function

    ''' <summary>
    ''' Maps each uppercase letter A-Z to its own number between 10 and 35.
    ''' </summary>
    Private Function getCrossFldIDPadded(StrVal As String) As Integer
        Select Case StrVal
            Case "A"
                getCrossFldIDPadded = 26
            Case "B"
                getCrossFldIDPadded = 11
            Case "C"
                getCrossFldIDPadded = 24
            Case "D"
                getCrossFldIDPadded = 19
            Case "E"
                getCrossFldIDPadded = 12
            Case "F"
                getCrossFldIDPadded = 28
            Case "G"
                getCrossFldIDPadded = 13
            Case "H"
                getCrossFldIDPadded = 14
            Case "I"
                getCrossFldIDPadded = 15
            Case "J"
                getCrossFldIDPadded = 16
            Case "K"
                getCrossFldIDPadded = 17
            Case "L"
                getCrossFldIDPadded = 18
            Case "M"
                getCrossFldIDPadded = 31
            Case "N"
                getCrossFldIDPadded = 20
            Case "O"
                getCrossFldIDPadded = 27
            Case "P"
                getCrossFldIDPadded = 22
            Case "Q"
                getCrossFldIDPadded = 23
            Case "R"
                getCrossFldIDPadded = 25
            Case "S"
                getCrossFldIDPadded = 21
            Case "T"
                getCrossFldIDPadded = 30
            Case "U"
                getCrossFldIDPadded = 29
            Case "V"
                getCrossFldIDPadded = 10
            Case "W"
                getCrossFldIDPadded = 32
            Case "X"
                getCrossFldIDPadded = 33
            Case "Y"
                getCrossFldIDPadded = 35
            Case "Z"
                getCrossFldIDPadded = 34
            ' Lowercase letters, digits and other characters go through Val. A digit keeps its
            ' value, and any other character gives 0.
            Case Else
                getCrossFldIDPadded = CInt(Val(StrVal))
        End Select
    End Function

    ''' <summary>
    ''' Finds a day count and deletes cdkey.dat when that count is missing or falls in a rejected
    ''' band, then closes and disposes the form.
    ''' </summary>
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Dim strValue As String
        Dim strDays As String = ""
        If FC4S.plngOCSLOCALSTART Then
            If System.IO.File.Exists(Application.StartupPath & "\settings.xml") Then
                Try
                    Dim xDoc As New System.Xml.XmlDocument
                    xDoc.Load(Application.StartupPath & "\settings.xml")
                    ' The root element named Code holds a folder path, and validity.dat is read
                    ' from that folder. Any load or read error leaves strValue empty, which later
                    ' deletes the key.
                    strValue = System.IO.File.ReadAllText(Trim(xDoc.SelectNodes("Code").Item(0).InnerText) & "\validity.dat")
                Catch vEx As Exception
                End Try
            Else
                ' Outside the settings file, validity.dat is read from the drive root of the
                ' application-data path. This read has no Try, so a missing file throws here.
                strValue = System.IO.File.ReadAllText(Strings.Left(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), 3) & "\validity.dat")
            End If
            If Len(Trim(strValue)) > 0 Then
                Try
                    If strValue.IndexOf(CChar("-")) <> -1 Then
                        ' The days are read only when the first "-" is the 11th character (index
                        ' 10). They are the four characters from position 12. For example,
                        ' "AAAAAAAAAA-0020..." gives "0020", and Val gives 20.
                        If strValue.IndexOf(CChar("-")) = 10 Then
                            strDays = Mid(Mid(strValue, 12, 10), 1, 4)
                        End If
                    End If
                Catch vEx As Exception
                End Try
            End If
        Else
            Try
                strValue = System.IO.File.ReadAllText(Application.StartupPath & "\expiry.dat")
                strDays = Mid(Mid(strValue, 12, 10), 1, 4)
            Catch vEx As Exception
            End Try
        End If
        ' An empty count always removes the key. In normal mode any value below 15 removes it. In
        ' local mode 0-14 and 30-44 remove it, so 20 keeps the key and 35 removes it.
        If Len(Trim(strDays)) = 0 Then
            subRemoveKey()
        ElseIf Not FC4S.plngOCSLOCALSTART Then
            If Not Val(strDays) >= 15 Then
                subRemoveKey()
            End If
        ElseIf (Val(strDays) >= 0 And Val(strDays) < 15) = True Or (Val(strDays) >= 30 And Val(strDays) < 45) = True Then
            subRemoveKey()
        End If
        Threading.Thread.Sleep(500)
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes cdkey.dat if present and ignores any error. The same attempt is made twice.
    ''' </summary>
    Private Sub subRemoveKey()
        Try
            If System.IO.File.Exists(Application.StartupPath & "\cdkey.dat") Then
                System.IO.File.Delete(Application.StartupPath & "\cdkey.dat")
            End If
        Catch vEx As Exception
        End Try
        Try
            If System.IO.File.Exists(Application.StartupPath & "\cdkey.dat") Then
                System.IO.File.Delete(Application.StartupPath & "\cdkey.dat")
            End If
        Catch vEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the next part once the first CD key part reaches four characters.
    ''' </summary>
    Private Sub txt_CDKey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_CDKey1.TextChanged
        If Len(txt_CDKey1.Text) = 4 Then
            txt_CDKey2.Focus()
        End If
    End Sub

    Private Sub txt_CDKey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_CDKey2.TextChanged
        ' Forces the second CD key part to uppercase and moves on at nine characters. The
        ' activation boxes below do the same at four.
        txt_CDKey2.Text = StrConv(txt_CDKey2.Text, VbStrConv.Uppercase)
        If Len(txt_CDKey2.Text) = 9 Then
            txt_CDKey3.Focus()
        End If
    End Sub

    Private Sub txt_ACT1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_ACT1.TextChanged
        txt_ACT1.Text = StrConv(txt_ACT1.Text, VbStrConv.Uppercase)
        If Len(txt_ACT1.Text) = 4 Then
            txt_ACT2.Focus()
        End If
    End Sub

    Private Sub txt_ACT2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_ACT2.TextChanged
        txt_ACT2.Text = StrConv(txt_ACT2.Text, VbStrConv.Uppercase)
        If Len(txt_ACT2.Text) = 4 Then
            txt_ACT3.Focus()
        End If
    End Sub

    Private Sub txt_ACT3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_ACT3.TextChanged
    End Sub

    Private Sub txt_CDKey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_CDKey3.TextChanged
    End Sub

    ''' <summary>
    ''' Performs the same steps as LinkLabel1_LinkClicked.
    ''' </summary>
    Private Sub sendMsg(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If msg.getMsg_Serv_Prb() Then
            Try
                Application.DoEvents()
                Me.Hide()
                Application.DoEvents()
                Dim strUniRecID As String
                Dim mDOCXML As New System.Xml.XmlDocument
                Dim soapService As New com.lansavia.Service1
                strUniRecID = GlobalModule.eGOLDSMS
                If Len(strUniRecID) >= 1 Then
                    mDOCXML.AppendChild(soapService.getNodeXML(strUniRecID, "SMS"))
                End If
                msg.subsingleUSRSendSMS(mDOCXML, txt_CDKey1.Text, txt_CDKey2.Text, txt_CDKey3.Text, txt_RegID.Text)
            Catch vEx As Exception
            End Try
        Else
            MsgBox("Service not available. Please try again later.", MsgBoxStyle.Exclamation, "Registration")
        End If
    End Sub

    ''' <summary>
    ''' Accepts only the first-part ranges 1000-1999, 2000-2999 and 4100-4913 for the
    ''' old-registration check. Any other value, including a non-numeric part that Val reads as 0,
    ''' shows the invalid-key balloon.
    ''' </summary>
    Private Sub btn_checkold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_checkold.Click
        If Len(txt_CDKey1.Text) = 0 Or Len(txt_CDKey2.Text) = 0 Or Len(txt_CDKey3.Text) = 0 Then
            GlobalModule.wToolTip.ShowBaloon(txt_CDKey1, "Missing CD Key", "Please enter all parts of the CD key.", 3000, ToolTipIcon.Warning)
            txt_CDKey1.Focus()
        ElseIf Val(txt_CDKey1.Text) >= 1000 And Val(txt_CDKey1.Text) <= 1999 Then
            funCheckOldRegistration(Me)
        ElseIf Val(txt_CDKey1.Text) >= 2000 And Val(txt_CDKey1.Text) <= 2999 Then
            funCheckOldRegistration(Me)
        ElseIf Val(txt_CDKey1.Text) >= 4100 And Val(txt_CDKey1.Text) <= 4913 Then
            funCheckOldRegistration(Me)
        Else
            GlobalModule.wToolTip.ShowBaloon(txt_ACT1, "Invalid Key", "The entered key is not valid.", 3000, ToolTipIcon.Error)
            txt_ACT1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Validates the boxes in a fixed order: CD key, then activation key, then mode, then range. It
    ''' encodes the CD key parts and hands them to getHScrambleMultiuser.
    ''' </summary>
    Private Sub btnOk()
        isUpWorking = False
        Dim strKey1, strKey2, strKey3 As String
        If Len(txt_CDKey1.Text) = 0 Or Len(txt_CDKey2.Text) = 0 Or Len(txt_CDKey3.Text) = 0 Then
            GlobalModule.wToolTip.ShowBaloon(txt_CDKey1, "Missing CD Key", "Please enter all parts of the CD key.", 3000, ToolTipIcon.Warning)
            txt_CDKey1.Focus()
            Exit Sub
        End If
        If Len(txt_ACT1.Text) = 0 Or Len(txt_ACT2.Text) = 0 Or Len(txt_ACT3.Text) = 0 Then
            GlobalModule.wToolTip.ShowBaloon(txt_ACT1, "Missing Activation Key", "Please enter the activation key.", 3000, ToolTipIcon.Warning)
            txt_ACT1.Focus()
            Exit Sub
        End If
        ' In local-start mode every attempt through this path is rejected as invalid.
        If FC4S.plngOCSLOCALSTART Then
            GlobalModule.wToolTip.ShowBaloon(txt_ACT1, "Invalid Key", "The entered key is not valid.", 3000, ToolTipIcon.Error)
            txt_ACT1.Focus()
            Exit Sub
        End If
        ' The first CD key part must fall inside one of the four ranges held as text in FC4S, each
        ' compared after Val.
        If (Val(txt_CDKey1.Text) >= Val(FC4S.gstrRangeFrom1) And Val(txt_CDKey1.Text) <= Val(FC4S.gstrRangeTo1)) Or (Val(txt_CDKey1.Text) >= Val(FC4S.gstrRangeFrom2) And Val(txt_CDKey1.Text) <= Val(FC4S.gstrRangeTo2)) Or (Val(txt_CDKey1.Text) >= Val(FC4S.gstrRangeFrom3) And Val(txt_CDKey1.Text) <= Val(FC4S.gstrRangeTo3)) Or (Val(txt_CDKey1.Text) >= Val(FC4S.gstrRangeFrom4) And Val(txt_CDKey1.Text) <= Val(FC4S.gstrRangeTo4)) Then
            strKey1 = MultiUserModule.getSysEncodeString(txt_CDKey1.Text, 5, 1)
            strKey2 = MultiUserModule.getSysEncodeString(txt_CDKey2.Text, 10, 1)
            ' The third part is encoded with the client count from its box. An empty or
            ' non-numeric box gives 0.
            strKey3 = MultiUserModule.getSysEncodeString(txt_CDKey3.Text, CInt(Val(Trim(txt_Noofclients.Text))), 1)
            ' Any further outcome, including the invalid-key balloon, comes from
            ' getHScrambleMultiuser. Nothing is returned here.
            getHScrambleMultiuser(strKey1, strKey2, strKey3)
            Exit Sub
        End If
        GlobalModule.wToolTip.ShowBaloon(txt_ACT1, "Invalid Key", "The entered key is not valid.", 3000, ToolTipIcon.Error)
        txt_ACT1.Focus()
    End Sub

    ''' <summary>
    ''' Asks the service to validate the entered CD key. It then checks that the returned system key
    ''' matches one of four identifiers computed on this machine and that the returned activation
    ''' key decodes correctly. If so, it fills the form and runs btnOk. It returns True or False as
    ''' an Object.
    ''' </summary>
    Public Function getHScrambleMultiuser_Service() As Object
        'Getting Value From Server
        Dim xmsgcount As Object = False
        Dim retKey1 As String = ""
        Dim retKey2 As String = ""
        Dim lastval As Integer = 0
        Dim myValues As String
        Dim strCDKey1, strCDKey2, strCDKey3 As String
        Dim toAppCdkey1, toAppCdkey2, toAppCdkey3 As String
        Dim myRegID As String
        Dim systemNumber As String = ""
        Dim hddNumber As String = ""
        Dim macAddress As String = ""
        Dim getMyMacAddress As String = ""
        Dim intType As Integer = 0
        ' The service receives the three CD key parts joined with "-".
        Dim xmlGet As String = txt_CDKey1.Text & "-" & txt_CDKey2.Text & "-" & txt_CDKey3.Text
        Dim gService As New com.lansavia.Service1
        Dim authHeader As New com.lansavia.AuthHeader
        authHeader.Username = "YOUR_SERVICE_USERNAME"
        authHeader.Password = "YOUR_SERVICE_PASSWORD"
        gService.AuthHeaderValue = authHeader
        ' The service returns the activation key as three "-"-separated parts, the system key to
        ' match and the client count, which is then used as lastval.
        Dim mVal As com.lansavia.todo = gService.singlesingleDecodeBuild(xmlGet)
        retKey1 = mVal.ActivationKey
        retKey2 = mVal.SystemKey
        lastval = mVal.ClientCount
        ' If config.ini is missing, it is restored from config.bak before any identifier is
        ' computed. Errors during that copy are ignored.
        If Not System.IO.File.Exists(Application.StartupPath & "\config.ini") Then
            If System.IO.File.Exists(Application.StartupPath & "\config.bak") Then
                Try
                    System.IO.File.Copy(Application.StartupPath & "\config.bak", Application.StartupPath & "\config.ini", True)
                Catch vEx As Exception
                End Try
            End If
        End If
        ' Each identifier is computed in its own Try, so a failure leaves that one empty and the
        ' others can still match.
        Try
            systemNumber = funSingleUSRSystemName(System.Environment.UserName)
        Catch vEx As Exception
        End Try
        Try
            Dim mydriveNumber As New DllHardDiskNumber.HardDiskNumberClass
            hddNumber = funSingleUSRencodeRegID(funSingleUSRgetCDKey(CStr(mydriveNumber.GetHardDiskNumber())))
        Catch vEx As Exception
        End Try
        Try
            Dim strArray(0) As String
            strArray(0) = """.dat"""
            macAddress = makeString16Charlong(funGetMacAddress(strArray))
        Catch vEx As Exception
        End Try
        Try
            Dim strArray(0) As String
            strArray(0) = """.dat"""
            getMyMacAddress = encryptName(funGetSystemID(strArray))
        Catch vEx As Exception
        End Try
        ' Matching any one of the four identifiers is enough. Otherwise xmsgcount stays False and
        ' the message box is shown.
        If retKey2 = systemNumber Or retKey2 = hddNumber Or retKey2 = macAddress Or retKey2 = getMyMacAddress Then
            If Len(Trim(retKey1)) > 0 Then
                ' The split needs at least three parts. A shorter activation key throws out of
                ' this function.
                Dim keyParts() As String = retKey1.Split(New Char() {"-"c})
                toAppCdkey1 = keyParts(0)
                toAppCdkey2 = keyParts(1)
                toAppCdkey3 = keyParts(2)
            End If
            ' The first match in this order wins: system name 1, disk 2, MAC 3, system ID 4.
            ' intType later chooses the subUPSTARTProcess case.
            If retKey2 = systemNumber Then
                myRegID = systemNumber
                intType = 1
            ElseIf retKey2 = hddNumber Then
                myRegID = hddNumber
                intType = 2
            ElseIf retKey2 = macAddress Then
                myRegID = macAddress
                intType = 3
            ElseIf retKey2 = getMyMacAddress Then
                myRegID = getMyMacAddress
                intType = 4
            End If
            ' Same slicing as getHScrambleMultiuser, but with the GlobalModule encoders. The third
            ' slice is encoded with the service's client count.
            myValues = decryptName(Me, myRegID)
            akey1 = Mid(myValues, 1, 4)
            akey2 = Mid(myValues, 5, 9)
            akey3 = Mid(myValues, 10, 12)
            akey1 = GlobalModule.funSingleUSRgetSysEncodeString(akey1, 3, 1)
            akey2 = GlobalModule.funSingleUSRgetSysEncodeString(akey2, 4, 1)
            akey3 = GlobalModule.funSingleUSRgetSysEncodeString(akey3, lastval, 1)
            ' The encoding parameters depend on the CD key's first-part range. For example, 2345
            ' uses (2,6), (3,6) and (lastval,6). A value in none of these ranges leaves the three
            ' encoded parts unset before decoding.
            If Val(txt_CDKey1.Text) >= 1000 And Val(txt_CDKey1.Text) <= 1999 Then
                strCDKey1 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey1.Text, 1, 5)
                strCDKey2 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey2.Text, 2, 5)
                strCDKey3 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey3.Text, lastval, 5)
            ElseIf Val(txt_CDKey1.Text) >= 2000 And Val(txt_CDKey1.Text) <= 2999 Then
                strCDKey1 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey1.Text, 2, 6)
                strCDKey2 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey2.Text, 3, 6)
                strCDKey3 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey3.Text, lastval, 6)
            ElseIf Val(txt_CDKey1.Text) >= 4100 And Val(txt_CDKey1.Text) <= 4913 Then
                strCDKey1 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey1.Text, 3, 7)
                strCDKey2 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey2.Text, 4, 7)
                strCDKey3 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey3.Text, lastval, 7)
            ElseIf Val(txt_CDKey1.Text) >= 5000 And Val(txt_CDKey1.Text) <= 5049 Then
                strCDKey1 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey1.Text, 4, 8)
                strCDKey2 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey2.Text, 5, 8)
                strCDKey3 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey3.Text, lastval, 8)
            ElseIf Val(txt_CDKey1.Text) >= 9132 And Val(txt_CDKey1.Text) <= 9132 Then
                strCDKey1 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey1.Text, 5, 9)
                strCDKey2 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey2.Text, 6, 9)
                strCDKey3 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey3.Text, lastval, 9)
            ElseIf Val(txt_CDKey1.Text) >= 15000 And Val(txt_CDKey1.Text) <= 15009 Then
                strCDKey1 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey1.Text, 6, 10)
                strCDKey2 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey2.Text, 7, 10)
                strCDKey3 = GlobalModule.funSingleUSRgetSysEncodeString(txt_CDKey3.Text, lastval, 10)
            End If
            ' All three decoded parts must be non-empty and equal the activation key parts from
            ' the service.
            RegID1 = GlobalModule.funSingleUSRdecodeKey(akey1, strCDKey1)
            RegID2 = GlobalModule.funSingleUSRdecodeKey(akey2, strCDKey2)
            RegID3 = GlobalModule.funSingleUSRdecodeKey(akey3, strCDKey3)
            If RegID1 <> "" And RegID2 <> "" And RegID3 <> "" Then
                If RegID1 = toAppCdkey1 And RegID2 = toAppCdkey2 And RegID3 = toAppCdkey3 Then
                    xmsgcount = True
                End If
            End If
        End If
        ' xmsgcount is an Object holding a Boolean, so this comparison is done at run time.
        If xmsgcount = True Then
            FC4S.gstr_to_MNGRL_CDKEY = txt_CDKey1.Text & "-" & txt_CDKey2.Text & "-" & txt_CDKey3.Text
            txt_RegID.Text = myRegID
            txt_ACT1.Text = toAppCdkey1
            txt_ACT2.Text = toAppCdkey2
            txt_ACT3.Text = toAppCdkey3
            txt_Noofclients.Text = CStr(lastval)
            ' Runs the file steps for the identifier that matched, before btnOk validates the
            ' filled boxes again.
            subUPSTARTProcess(CShort(intType))
            ' btnOk rechecks the same values through getHScrambleMultiuser. In local-start mode or
            ' outside the FC4S ranges it shows the invalid-key balloon instead.
            btnOk()
            Me.Close()
        Else
            Dim dlgNewInvalidCdkey As MsgBoxResult = MsgBox("The CD key could not be verified.", MsgBoxStyle.Exclamation, "Registration")
        End If
        ' Returns True only when both the identifier match and the decode match held.
        Return xmsgcount
    End Function

    ''' <summary>
    ''' The decoder used by btnOk. On success it writes regkeys.txt, sets FC4S flags, may run the
    ''' pending upgrade steps, stores the value through funReadValue and closes the form. It returns
    ''' Nothing.
    ''' </summary>
    Public Function getHScrambleMultiuser(ByVal scdKey1 As String, ByVal scdKey2 As String, ByVal scdKey3 As String) As Object
        Dim myValues As String = decryptName(Me, txt_RegID.Text)
        akey1 = Mid(myValues, 1, 4)
        akey2 = Mid(myValues, 5, 9)
        akey3 = Mid(myValues, 10, 12)
        ' The slices are encoded with (1,1), (5,1), and the client count with 15. The CD key parts
        ' were encoded by btnOk.
        akey1 = MultiUserModule.getSysEncodeString(akey1, 1, 1)
        akey2 = MultiUserModule.getSysEncodeString(akey2, 5, 1)
        akey3 = MultiUserModule.getSysEncodeString(akey3, CInt(Val(Trim(txt_Noofclients.Text))), 15)

        RegID1 = MultiUserModule.funDecode(akey1, scdKey1)
        RegID2 = MultiUserModule.funDecode(akey2, scdKey2)
        RegID3 = MultiUserModule.funDecode(akey3, scdKey3)

        If RegID1 <> "" And RegID2 <> "" And RegID3 <> "" Then
            If RegID1 = txt_ACT1.Text And RegID2 = txt_ACT2.Text And RegID3 = txt_ACT3.Text Then
                ' Left True through Me.Close below, so FormClosing does not end the named
                ' processes after a successful registration.
                isUpWorking = True
                FC4S.gstrCDKEY = True
                ' Needs akey1-3 from this call, because subOnclick writes them to regkeys.txt.
                subOnclick()
                ' The first CD key part is kept in GlobalModule, and the link handler later sends
                ' it as the record ID.
                GlobalModule.eGOLDSMS = txt_CDKey1.Text
                Dim clientCount As Integer = CInt(Val(txt_CDKey1.Text))
                ' When called from btnOk this always holds, because btnOk already checked the same
                ' four ranges.
                If (clientCount >= Val(FC4S.gstrRangeFrom1) And clientCount <= Val(FC4S.gstrRangeTo1)) Or (clientCount >= Val(FC4S.gstrRangeFrom2) And clientCount <= Val(FC4S.gstrRangeTo2)) Or (clientCount >= Val(FC4S.gstrRangeFrom3) And clientCount <= Val(FC4S.gstrRangeTo3)) Or (clientCount >= Val(FC4S.gstrRangeFrom4) And clientCount <= Val(FC4S.gstrRangeTo4)) Then
                    FC4S.gstrOCSWebOK = True
                End If
                ' Only the first range runs the pending steps. They run before the next check, so
                ' markers they delete affect which four characters are chosen.
                If clientCount >= Val(FC4S.gstrRangeFrom1) And clientCount <= Val(FC4S.gstrRangeTo1) Then
                    subUPSTARTProcess()
                End If
                Dim mydes As String = ""
                Try
                    ' Uses the first four characters of the trimmed ID when neither media.dat nor
                    ' upgrade.dat is present, and the last four otherwise. For example,
                    ' "K1234567Q" gives "K123" or "567Q".
                    If System.IO.File.Exists(Application.StartupPath & "\media.dat") = False And System.IO.File.Exists(Application.StartupPath & "\upgrade.dat") = False Then
                        mydes = Strings.Left(Trim(txt_RegID.Text), 4)
                    Else
                        mydes = Strings.Right(Trim(txt_RegID.Text), 4)
                    End If
                Catch vEx As Exception
                End Try
                ' Unlike the GoldMine variant, the value is stored under the startup folder.
                Dim blnResult As Boolean = GlobalModule.funReadValue(Application.StartupPath, CStr(Val(txt_Noofclients.Text)), mydes)
                Me.Close()
            Else
                GlobalModule.wToolTip.ShowBaloon(txt_ACT1, "Invalid Key", "The entered key is not valid.", 3000, ToolTipIcon.Error)
                txt_ACT1.Focus()
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies file steps chosen by which identifier matched in getHScrambleMultiuser_Service.
    ''' Values other than 1-4 do nothing.
    ''' </summary>
    Private Sub subUPSTARTProcess(ByVal e As Short)
        Select Case e
            ' System name: restores config.ini from config.bak if missing, runs the media step and
            ' deletes config.bak, then applies upgrade.dat.
            Case 1
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\config.bak") Then
                        If Not System.IO.File.Exists(Application.StartupPath & "\config.ini") Then
                            Try
                                System.IO.File.Copy(Application.StartupPath & "\config.bak", Application.StartupPath & "\config.ini", True)
                            Catch vEx As Exception
                            End Try
                        End If
                        subExecuteMediaUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\config.bak")
                    End If
                Catch vEx As Exception
                End Try
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\upgrade.dat") Then
                        System.IO.File.Copy(Application.StartupPath & "\upgrade.dat", Application.StartupPath & "\upgrade.bak", True)
                        subExecuteUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\upgrade.dat")
                    End If
                Catch vEx As Exception
                    Dim dlgResult As MsgBoxResult = MsgBox(vEx.Message, MsgBoxStyle.Critical)
                End Try
            ' Disk: moves config.ini into config.bak around the media step, then puts upgrade.dat
            ' back from upgrade.bak without running it.
            Case 2
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\config.ini") Then
                        System.IO.File.Copy(Application.StartupPath & "\config.ini", Application.StartupPath & "\config.bak", True)
                        subExecuteMediaUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\config.ini")
                    End If
                Catch vEx As Exception
                End Try
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\upgrade.bak") Then
                        System.IO.File.Copy(Application.StartupPath & "\upgrade.bak", Application.StartupPath & "\upgrade.dat", True)
                        System.IO.File.Delete(Application.StartupPath & "\upgrade.bak")
                    End If
                Catch vEx As Exception
                    MsgBox(vEx.Message, MsgBoxStyle.Critical)
                End Try
            ' MAC address: does the same config move, applies upgrade.dat, deletes cdkey.dat and
            ' restores license.dat from its backup if missing.
            Case 3
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\config.ini") Then
                        System.IO.File.Copy(Application.StartupPath & "\config.ini", Application.StartupPath & "\config.bak", True)
                        subExecuteMediaUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\config.ini")
                    End If
                Catch vEx As Exception
                End Try
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\upgrade.dat") Then
                        System.IO.File.Copy(Application.StartupPath & "\upgrade.dat", Application.StartupPath & "\upgrade.bak", True)
                        subExecuteUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\upgrade.dat")
                    End If
                Catch vEx As Exception
                    MsgBox(vEx.Message, MsgBoxStyle.Critical)
                End Try
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\cdkey.dat") Then
                        System.IO.File.Delete(Application.StartupPath & "\cdkey.dat")
                    End If
                Catch vEx As Exception
                End Try
                Try
                    If Not System.IO.File.Exists(Application.StartupPath & "\license.dat") Then
                        System.IO.File.Copy(Application.StartupPath & "\license.bak", Application.StartupPath & "\license.dat", True)
                    End If
                Catch vEx As Exception
                End Try
            ' System ID: does the same config move and upgrade as case 3, but makes sure an empty
            ' cdkey.dat exists instead of deleting it. Upgrade errors are not shown here.
            Case 4
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\config.ini") Then
                        System.IO.File.Copy(Application.StartupPath & "\config.ini", Application.StartupPath & "\config.bak", True)
                        subExecuteMediaUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\config.ini")
                    End If
                Catch vEx As Exception
                End Try
                Try
                    If System.IO.File.Exists(Application.StartupPath & "\upgrade.dat") Then
                        System.IO.File.Copy(Application.StartupPath & "\upgrade.dat", Application.StartupPath & "\upgrade.bak", True)
                        subExecuteUpgrade()
                        subRestartServices()
                        System.IO.File.Delete(Application.StartupPath & "\upgrade.dat")
                    End If
                Catch vEx As Exception
                End Try
                Try
                    If Not System.IO.File.Exists(Application.StartupPath & "\cdkey.dat") Then
                        System.IO.File.Create(Application.StartupPath & "\cdkey.dat").Close()
                    End If
                Catch vEx As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Only when the message service check passes is the form hidden and a request sent. That
    ''' request carries the stored record ID node, if any, plus the CD key and registration ID. The
    ''' form is hidden, not closed, and all errors are ignored.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If msg.getMsg_Serv_Prb() Then
            Try
                Application.DoEvents()
                Me.Hide()
                Application.DoEvents()
                Dim strUniRecID As String
                Dim mDOCXML As New System.Xml.XmlDocument
                Dim soapService As New com.lansavia.Service1
                strUniRecID = GlobalModule.eGOLDSMS
                If Len(strUniRecID) >= 1 Then
                    mDOCXML.AppendChild(soapService.getNodeXML(strUniRecID, "SMS"))
                End If
                msg.subsingleUSRSendSMS(mDOCXML, txt_CDKey1.Text, txt_CDKey2.Text, txt_CDKey3.Text, txt_RegID.Text)
            Catch vEx As Exception
            End Try
        Else
            Dim dlgNewLDService As MsgBoxResult = MsgBox("Service not available. Please try again later.", MsgBoxStyle.Exclamation, "Registration")
        End If
    End Sub
End Class
