Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports WebGSTUtil
Imports Xunit

''' <summary>
''' 010_WebGSTUtil: the calculator, the licence check the server program runs at its start and the
''' registration form it opens when unregistered (the licence service is stubs/LicenceService).
''' </summary>
<Collection("Dialogs")>
Public Class Part010Tests
    Implements IDisposable

    ' The licence code logs into the current directory: give it one of its own.
    Private ReadOnly startDirectory As String = Environment.CurrentDirectory

    Public Sub New()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Repo.Temp, "gst010-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = startDirectory
    End Sub

    <Fact>
    Public Sub TheCalculatorComputesWhatIsTypedOnItsKeysAndButtons()
        Reset(GetType(frmCalculator), "op")
        Dim answer = Open(Function() frmCalculator.dispalyCal("0"c))
        Dim calculator As Form = Find("WebGSTUtil.frmCalculator")
        ' 12.5 x 4 on the keyboard, + on its button, 3 and = on the keyboard.
        Press(calculator, Keys.D1, Keys.D2, Keys.OemPeriod, Keys.D5, Keys.X, Keys.D4)
        Dialogs.Click(calculator, "cPlus")
        Press(calculator, Keys.D3, Keys.Oemplus)
        Assert.Equal(53D, CDec(Closed(answer)))
    End Sub

    <Fact>
    Public Sub TheLicenceCheckReportsThisMachineUnregistered()
        For Each combo As Boolean In {False, True}
            Dim licence As New ClsMain(combo)
            Assert.False(licence.CheckSettingsMultiUser(licence.GetActKeyMultiUser()))
            Assert.False(licence.GetIsRegister())
        Next
    End Sub

    <Fact>
    Public Sub TheRegistrationFormChecksTheCDKeyWithTheLicenceServiceAndStaysUnregistered()
        Dim licence As New ClsMain(False)
        Dim registered = Open(Function()
                                  licence.ShowRegisterMultiUser()
                                  Return licence.GetIsRegister()
                              End Function)
        Dim form As Form = Find("WebGSTUtil.frm_RegistrationMU")
        TypeInto(form, "txt_CDKey1", "1234")
        TypeInto(form, "txt_CDKey2", "ABCDEFGHJ")
        TypeInto(form, "txt_CDKey3", "KLMNOPQRS")
        ' Check (a button the form keeps hidden) asks the licence service, which refuses.
        Dim check As MethodInfo = form.GetType().GetMethod("btn_checkold_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
        form.BeginInvoke(New MethodInvoker(Sub() check.Invoke(form, New Object() {form, EventArgs.Empty})))
        Dim message As Form = Find("MessageBoxForm")
        Assert.Equal("The CD key could not be verified.", message.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(message))
        message.Invoke(New MethodInvoker(Sub() message.Close()))
        Dialogs.Click(form, "btn_Close")
        Assert.False(Closed(registered))
    End Sub
End Class
