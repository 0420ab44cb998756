' Opens the calculator (type 12.5 * 4 + 3 = and it closes with the answer), then checks the licence
' as the server program does and, unregistered, opens the registration form.
Module Program
    <STAThread>
    Sub Main()
        Console.WriteLine("Result: " & WebGSTUtil.frmCalculator.dispalyCal("0"c))
        Dim licence As New WebGSTUtil.ClsMain(False)
        If Not licence.CheckSettingsMultiUser(licence.GetActKeyMultiUser()) Then
            Console.WriteLine("Unregistered")
            licence.ShowRegisterMultiUser()
        End If
        Console.WriteLine("Registered: " & licence.GetIsRegister())
    End Sub
End Module
