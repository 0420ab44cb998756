Imports System.Xml

''' <summary>
''' The registration form's settings. The CD-key ranges (gstrRange*) of the multi-user key
''' generations are the product's hidden keys: they have no value here, so no CD key is taken.
''' </summary>
Module FC4S
    Public plngOCSLOCALSTART As Boolean
    Public pstrOCSVERSIONFlavour As String = ""
    Public gstrRegCDKEY2033 As String = ""
    Public gstr_to_MNGRL_CDKEY As String = ""
    Public gstrCDKEY, gstrOCSWebOK As Boolean
    Public plngFAXCHALANTYPE, plngAttendanceSync, plngMediaSync, plngBranchSync As Boolean
    Public ReadOnly gstrRangeFrom1, gstrRangeTo1, gstrRangeFrom2, gstrRangeTo2, gstrRangeFrom3, gstrRangeTo3, gstrRangeFrom4, gstrRangeTo4 As String
End Module

''' <summary>
''' The multi-user key scheme, which is hidden: declared so the form compiles, it derives no key.
''' </summary>
Module MultiUserModule
    Public Function getSysEncodeString(ByVal part As String, ByVal n As Integer, ByVal mode As Integer) As String
        Return ""
    End Function

    Public Function funDecode(ByVal idPart As String, ByVal keyPart As String) As String
        Return ""
    End Function
End Module

''' <summary>The registration form's CONTACT US message, sent through the licence service.</summary>
Module msg
    ''' <summary>True when the licence service answers.</summary>
    Public Function getMsg_Serv_Prb() As Boolean
        Try
            Return New com.lansavia.Service1().HelloWorld() IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the CD key and registration ID to the vendor by SMS; smsNode holds the SMS details the
    ''' service gave for the last registration (empty where there was none).
    ''' </summary>
    Public Sub subsingleUSRSendSMS(ByVal smsNode As XmlDocument, ByVal cdKey1 As String, ByVal cdKey2 As String, ByVal cdKey3 As String, ByVal regID As String)
        Dim service As New com.lansavia.Service1
        service.SendBulkSMSWithoutDelete(0, smsNode.OuterXml, 0, "CD Key " & cdKey1 & "-" & cdKey2 & "-" & cdKey3 & ", Registration ID " & regID, "", "", "")
    End Sub
End Module
