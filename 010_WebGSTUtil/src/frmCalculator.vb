Partial Public Class frmCalculator
    Dim IsUsed As Boolean
    Shared op As String
    Dim IsDoted As Boolean = False
    Shared answerText As String
    Dim runningTotal, answer As Decimal
    Shared sharedForm As frmCalculator
    Shared calledWithoutField As Boolean = False

    Public Sub New()
        InitializeComponent()
        AddHandler Button7.Click, AddressOf Button_Click
        AddHandler Button8.Click, AddressOf Button_Click
        AddHandler Button9.Click, AddressOf Button_Click
        AddHandler cDiv.Click, AddressOf Button_Click
        AddHandler cMul.Click, AddressOf Button_Click
        AddHandler Button5.Click, AddressOf Button_Click
        AddHandler Button6.Click, AddressOf Button_Click
        AddHandler Button4.Click, AddressOf Button_Click
        AddHandler Button1.Click, AddressOf Button_Click
        AddHandler cSub.Click, AddressOf Button_Click
        AddHandler Button2.Click, AddressOf Button_Click
        AddHandler Button3.Click, AddressOf Button_Click
        AddHandler cDot.Click, AddressOf Button_Click
        AddHandler cPlus.Click, AddressOf Button_Click
        AddHandler Button0.Click, AddressOf Button_Click
        AddHandler PercentButton.Click, AddressOf Button_Click
    End Sub

    Public Shared Function dispalyCal(ByVal msg As Char, Optional ByVal value As Decimal = 0, Optional ByVal withoutField As Boolean = False) As String
        calledWithoutField = withoutField
        ' op is Shared and is only replaced when a nonzero value is passed, so a call with 0 keeps
        ' the operator from the previous call.
        If value <> 0 Then
            op = msg
        End If
        ' One shared form instance is reused by every call, so instance fields such as runningTotal, answer
        ' and IsDoted carry over between calls.
        If sharedForm Is Nothing Then
            sharedForm = New frmCalculator()
        End If
        ' These are reapplied on each call because the reused form may have been left minimized.
        sharedForm.WindowState = FormWindowState.Normal
        sharedForm.ShowInTaskbar = True
        sharedForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        sharedForm.StartPosition = FormStartPosition.CenterScreen
        sharedForm.txtData.Text = CStr(value)
        sharedForm.ShowDialog()
        ' answerText is Shared and is not cleared here, so closing without Enter or an operator key
        ' (Calculate) returns whatever an earlier call left in it.
        Return answerText
    End Function

    Private Sub frmCalculator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Val reads only "." as the decimal separator and returns 0 for empty text.
        runningTotal = CDec(Val(txtData.Text))
        answer = runningTotal
    End Sub

    Private Sub frmCalculator_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.D0 OrElse e.KeyCode = Keys.NumPad0 Then
            AddChar("0"c)
        ElseIf e.KeyCode = Keys.D1 OrElse e.KeyCode = Keys.NumPad1 Then
            AddChar("1"c)
        ElseIf e.KeyCode = Keys.D2 OrElse e.KeyCode = Keys.NumPad2 Then
            AddChar("2"c)
        ElseIf e.KeyCode = Keys.D3 OrElse e.KeyCode = Keys.NumPad3 Then
            AddChar("3"c)
        ElseIf e.KeyCode = Keys.D4 OrElse e.KeyCode = Keys.NumPad4 Then
            AddChar("4"c)
        ElseIf e.KeyCode = Keys.D5 OrElse e.KeyCode = Keys.NumPad5 Then
            AddChar("5"c)
        ElseIf e.KeyCode = Keys.D6 OrElse e.KeyCode = Keys.NumPad6 Then
            AddChar("6"c)
        ElseIf e.KeyCode = Keys.D7 OrElse e.KeyCode = Keys.NumPad7 Then
            AddChar("7"c)
        ElseIf e.KeyCode = Keys.D8 OrElse e.KeyCode = Keys.NumPad8 Then
            AddChar("8"c)
        ElseIf e.KeyCode = Keys.D9 OrElse e.KeyCode = Keys.NumPad9 Then
            AddChar("9"c)
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            AddChar("."c)
        ElseIf e.KeyCode = Keys.Enter Then
            ' The result goes back as text, so the caller must parse it.
            answerText = CStr(answer)
            Me.Text = "Sucessfully Inserted"
            Me.Close()
        ElseIf e.KeyCode = Keys.Divide OrElse (e.KeyCode = Keys.OemQuestion OrElse e.Shift AndAlso e.KeyCode = Keys.D7) Then
            IsUsed = True
            Calculate(runningTotal, CDec(Val(txtData.Text)), "/"c)
            ' The display restarts at "0" and the point flag is cleared so the next operand can
            ' take its own decimal point.
            txtData.Text = "0"
            IsDoted = False
        ElseIf e.KeyCode = Keys.Multiply OrElse e.KeyCode = Keys.X OrElse e.KeyCode = Keys.M Then
            IsUsed = True
            Calculate(runningTotal, CDec(Val(txtData.Text)), "*"c)
            txtData.Text = "0"
            IsDoted = False
        ElseIf e.KeyCode = Keys.Add OrElse (e.KeyCode = Keys.A OrElse e.Shift AndAlso e.KeyCode = Keys.Oemplus) Then
            IsUsed = True
            Calculate(runningTotal, CDec(Val(txtData.Text)), "+"c)
            txtData.Text = "0"
            IsDoted = False
        ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
            IsUsed = True
            Calculate(runningTotal, CDec(Val(txtData.Text)), "-"c)
            txtData.Text = "0"
            IsDoted = False
        ElseIf e.KeyCode = Keys.Oemplus OrElse e.KeyCode = Keys.Space Then
            Calculate(runningTotal, CDec(Val(txtData.Text)), "="c)
            ' In withoutField mode the dialog stays open after "=".
            If Not calledWithoutField Then
                Me.Close()
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Back Then
            If Len(txtData.Text) > 0 Then
                ' A display worth zero, such as "0." or "0.0", is reset to "0" instead of trimmed.
                If Val(txtData.Text) <> 0 Then
                    txtData.Text = Strings.Left(txtData.Text, Len(txtData.Text) - 1)
                    Exit Sub
                End If
            End If
            IsDoted = False
            txtData.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' A button does what its caption's key does in frmCalculator_KeyDown; "%", which has no key,
    ''' takes the entry as a percent of the total and ends like "=".
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case CType(sender, Button).Text
            Case "/" : frmCalculator_KeyDown(sender, New KeyEventArgs(Keys.Divide))
            Case "*" : frmCalculator_KeyDown(sender, New KeyEventArgs(Keys.Multiply))
            Case "-" : frmCalculator_KeyDown(sender, New KeyEventArgs(Keys.Subtract))
            Case "+" : frmCalculator_KeyDown(sender, New KeyEventArgs(Keys.Add))
            Case "%"
                Calculate(runningTotal, CDec(Val(txtData.Text)), "%"c)
                If Not calledWithoutField Then Me.Close()
            Case Else : AddChar(CChar(CType(sender, Button).Text))
        End Select
    End Sub

    ''' <summary>
    ''' Adds a digit or the point to the entry ("0" is replaced, a second point is ignored) and keeps
    ''' answer, the total that Enter returns, up to date with the entry.
    ''' </summary>
    Private Sub AddChar(ByVal c As Char)
        If c = "."c Then
            If IsDoted Then Exit Sub
            IsDoted = True
        ElseIf txtData.Text = "0" Then
            txtData.Text = ""
        End If
        txtData.Text &= c
        answer = WebControl.frmCalculator.Compute(runningTotal, op, CDec(Val(txtData.Text)))
    End Sub

    ''' <summary>
    ''' An operator key: the pending operator op joins the total num1 and the entry num2 (the rules
    ''' are WebControl.frmCalculator.Compute), the total is shown and kept as the answer, and oper
    ''' becomes the pending operator.
    ''' </summary>
    Private Sub Calculate(ByVal num1 As Decimal, ByVal num2 As Decimal, ByVal oper As Char)
        answer = WebControl.frmCalculator.Compute(num1, op, num2, oper)
        runningTotal = answer
        op = oper
        answerText = CStr(answer)
        txtData.Text = CStr(answer)
    End Sub
End Class
