Imports System.IO
Imports System.Net.NetworkInformation

''' <summary>
''' The licence state and helpers that ClsMain and frm_RegistrationMU share.
''' </summary>
Module GlobalModule

    Public IsComboMachine As Boolean
    Public IsDemo As Boolean
    Public CDKey As String
    Public NoofUsersGlobal As Integer
    ''' <summary>Set once a registration passes; nothing here sets it, as the key scheme is hidden.</summary>
    Public IsActivate As Boolean
    Public IsActivate13, IsActivate14, IsActivate15, IsActivate16, IsActivate17, IsActivate18, IsActivate19 As Boolean
    ''' <summary>The first CD key part of the last registration, for the CONTACT US message.</summary>
    Public eGOLDSMS As String = ""
    Public wToolTip As New WebBaloonTTip

    ' The product's hidden strings and keys: the registration and users files' names, the marker
    ' files that pick the machine-ID source, the files' layout tags and the CD-key ranges of each key
    ' generation. They are declared without a value, so no registration file is found here.
    Public ReadOnly eREGISTRY, eREGISTRYMU, FILEREGREGISTRY, FILEREGREGISTRYMU, FileNameGMTReg, FileNameGMTRegMU, FileNameUsers, FileNameInfo1, FileNameInfo2, eHDriveVer As String
    Public ReadOnly csGMine1, csGMine2, csGMine3, csGMine4 As String
    Public ReadOnly xmlver_tagxmlv1_0, xmlver_tagxmlv1_1 As Integer
    Public ReadOnly G_B_KEY, G_B_KEY1, G_B_Key_A_TO_F, G_B_Key_A_TO_F_1, G_G_Key, G_G_Key1 As String
    Public ReadOnly GlobalIsUser3_0, GlobalIsUser3_0key, GlobalIsUser3_2, GlobalIsUser3_2key, GlobalIsUser3_17, GlobalIsUser3_17key, GlobalIsUser3_20, GlobalIsUser3_20key As String

    ' The product's hidden key scheme: how CD keys, machine and registration IDs are scrambled into
    ' activation keys, and how the users file is kept. Declared so the callers compile; they derive
    ' no key and read no users file, so the licence check reports an unregistered machine.

    Public Function ConcatCDIDStr(ByVal part As String, ByVal n As Integer, ByVal length As Integer) As String
        Return ""
    End Function

    Public Function ConcatKeyStr(ByVal part As String, ByVal n As Integer, ByVal length As Integer) As String
        Return ""
    End Function

    Public Function GetCDIDStr(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function

    Public Function GetCDIDStrMU(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function

    Public Function GetKeyStr(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function

    Public Function GetKeyStr1(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function

    Public Function GetNoOfUsers(ByVal folder As String, ByVal machineID As String, Optional ByRef xml As String = "") As Integer
        Return 0
    End Function

    Public Function SaveNoOfUsers(ByVal folder As String, ByVal count As String, ByVal userList As String, ByVal machineID As String) As Boolean
        Return False
    End Function

    Public Function funReadValue(ByVal folder As String, ByVal clients As String, ByVal regIDPart As String) As Boolean
        Return False
    End Function

    Public Function encryptName(ByVal id As String) As String
        Return ""
    End Function

    Public Function decryptName(ByVal frm As Form, ByVal id As String) As String
        Return ""
    End Function

    Public Function funSingleUSRSystemName(ByVal userName As String) As String
        Return ""
    End Function

    Public Function funSingleUSRgetCDKey(ByVal diskNumber As String) As String
        Return ""
    End Function

    Public Function funSingleUSRgetSysEncodeString(ByVal part As String, ByVal n As Integer, ByVal mode As Integer) As String
        Return ""
    End Function

    Public Function SingleUSERgetSysEncodeString(ByVal part As String, ByVal n As Integer, ByVal mode As Integer) As String
        Return ""
    End Function

    Public Function funSingleUSRdecode(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function

    Public Function funSingleUSRdecodeKey(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function

    ''' <summary>The text of a file, or "" where it can't be read.</summary>
    Public Function ReadTextFile(ByVal path As String) As String
        Try
            Return File.ReadAllText(path)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetOSName() As String
        Return Environment.OSVersion.VersionString
    End Function

    ''' <summary>The hardware address of the first network interface that has one ("" where none does).</summary>
    Public Function funGetMacAddress(ByVal fileTypes As String()) As String
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            Dim mac As String = nic.GetPhysicalAddress().ToString()
            If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso mac.Trim("0"c) <> "" Then Return mac
        Next
        Return ""
    End Function

    ''' <summary>The machine's ID for the registration form: its hardware address.</summary>
    Public Function funGetSystemID(ByVal fileTypes As String()) As String
        Return funGetMacAddress(fileTypes)
    End Function

    ''' <summary>
    ''' The registration form's Check: asks the licence service about the CD key's earlier
    ''' registration (getHScrambleMultiuser_Service); a service that can't be reached is said so.
    ''' </summary>
    Public Function funCheckOldRegistration(ByVal frm As frm_RegistrationMU) As Object
        Try
            Return frm.getHScrambleMultiuser_Service()
        Catch ex As Exception
            MsgBox("Service not available. Please try again later.", MsgBoxStyle.Exclamation, "Registration")
            Return False
        End Try
    End Function

    Public Sub subSaveSetting(ByVal key As String, ByVal value As String)
        SaveSetting(Application.ProductName, "Registration", key, value)
    End Sub

    ' The upgrade steps run after a registration passes; the files don't say what they do beyond the
    ' file swaps around them, which frm_RegistrationMU makes itself.

    Public Sub subExecuteUpgrade()
    End Sub

    Public Sub subExecuteMediaUpgrade()
    End Sub

    Public Sub subRestartServices()
    End Sub
End Module
