Option Strict On
Option Explicit On

Public Class frmCalculator
    Private showAgain As Boolean
    Private Shared msgString As String
    Private result As Boolean = False
    Private Shared answerText As String
    Private oldValue As Decimal
    Private answer As Decimal
    ''' <summary>
    ''' One shared form instance is created on first use and reused by every call, so state left on
    ''' it carries over between calls.
    ''' </summary>
    Private Shared sharedForm As frmCalculator
    Private Shared calledWithoutField As Boolean = False
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AddHandler c7.Click, AddressOf calculatorButton_Click
        AddHandler c8.Click, AddressOf calculatorButton_Click
        AddHandler c9.Click, AddressOf calculatorButton_Click
        AddHandler cDiv.Click, AddressOf calculatorButton_Click
        AddHandler cMul.Click, AddressOf calculatorButton_Click
        AddHandler c5.Click, AddressOf calculatorButton_Click
        AddHandler c6.Click, AddressOf calculatorButton_Click
        AddHandler c4.Click, AddressOf calculatorButton_Click
        AddHandler c1.Click, AddressOf calculatorButton_Click
        AddHandler cSub.Click, AddressOf calculatorButton_Click
        AddHandler c2.Click, AddressOf calculatorButton_Click
        AddHandler c3.Click, AddressOf calculatorButton_Click
        AddHandler cDot.Click, AddressOf calculatorButton_Click
        AddHandler cPlus.Click, AddressOf calculatorButton_Click
        AddHandler c0.Click, AddressOf calculatorButton_Click
        AddHandler cPer.Click, AddressOf calculatorButton_Click
    End Sub
    Public Function dispalyCal(ByVal msg As Char, Optional ByVal value As Decimal = 0, Optional ByVal withoutField As Boolean = False) As String
        calledWithoutField = withoutField
        ' msgString keeps its earlier value when the starting amount is zero.
        If value <> 0 Then
            msgString = msg
        End If

        If sharedForm Is Nothing Then
            sharedForm = New frmCalculator()
        End If
        sharedForm.WindowState = FormWindowState.Normal
        sharedForm.TopMost = True
        sharedForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
        sharedForm.StartPosition = FormStartPosition.CenterScreen
        sharedForm.txtData.Text = value.ToString()

        sharedForm.ShowDialog()
        ' answerText is assigned on Enter and by each operator key (ApplyOperator); closing any other way
        ' returns whatever the last of them stored.
        Return answerText

    End Function


    Private Sub frmCalculator_Activated(ByVal c As Object, ByVal e As EventArgs) Handles MyBase.Activated

        ' Val reads the leading number and yields 0 for empty text; appending "" keeps a Nothing
        ' Text from reaching it.
        oldValue = CDec(Val(txtData.Text & ""))


        answer = oldValue
    End Sub

    Private Sub KeyPressing(ByVal c As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

        ' Key codes follow the Keys enum: 96-105 are numpad digits, 48-57 top-row digits. The
        ' first matching branch wins, so D8 and D5 are taken as digits before the later branches
        ' that also test them.
        If e.KeyCode = Keys.NumPad9 OrElse e.KeyCode = Keys.D9 Then
            AddChar("9"c)
        ElseIf e.KeyCode = Keys.NumPad8 OrElse e.KeyCode = Keys.D8 Then
            AddChar("8"c)
        ElseIf e.KeyCode = Keys.NumPad7 OrElse e.KeyCode = Keys.D7 Then
            AddChar("7"c)
        ElseIf e.KeyCode = Keys.NumPad6 OrElse e.KeyCode = Keys.D6 Then
            AddChar("6"c)
        ElseIf e.KeyCode = Keys.NumPad5 OrElse e.KeyCode = Keys.D5 Then
            AddChar("5"c)
        ElseIf e.KeyCode = Keys.NumPad4 OrElse e.KeyCode = Keys.D4 Then
            AddChar("4"c)
        ElseIf e.KeyCode = Keys.NumPad3 OrElse e.KeyCode = Keys.D3 Then
            AddChar("3"c)
        ElseIf e.KeyCode = Keys.NumPad2 OrElse e.KeyCode = Keys.D2 Then
            AddChar("2"c)
        ElseIf e.KeyCode = Keys.NumPad1 OrElse e.KeyCode = Keys.D1 Then
            AddChar("1"c)
        ElseIf e.KeyCode = Keys.NumPad0 OrElse e.KeyCode = Keys.D0 Then
            AddChar("0"c)
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            AddChar("."c)
        ElseIf e.KeyCode = Keys.Enter Then
            answerText = answer.ToString()
            Me.Text = ""
            Me.Close()
        ElseIf e.KeyCode = Keys.Subtract OrElse (e.KeyCode = Keys.OemMinus OrElse e.Control AndAlso e.KeyCode = Keys.S) Then
            showAgain = True
            ApplyOperator(oldValue, CDec(Val(txtData.Text)), "-"c)
            txtData.Text = ""
            result = True
        ElseIf e.KeyCode = Keys.Divide OrElse (e.KeyCode = Keys.OemQuestion OrElse e.KeyCode = Keys.D) Then
            showAgain = True
            ApplyOperator(oldValue, CDec(Val(txtData.Text)), "/"c)
            txtData.Text = ""
            result = True
        ElseIf e.KeyCode = Keys.Multiply OrElse (e.KeyCode = Keys.D8 OrElse e.Control AndAlso e.KeyCode = Keys.C) Then
            showAgain = True
            ApplyOperator(oldValue, CDec(Val(txtData.Text)), "*"c)
            txtData.Text = ""
            result = True
        ElseIf e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
            showAgain = True
            ApplyOperator(oldValue, CDec(Val(txtData.Text)), "+"c)
            txtData.Text = ""
            result = True
        ElseIf e.KeyCode = Keys.P OrElse e.KeyCode = Keys.D5 Then
            ApplyOperator(oldValue, CDec(Val(txtData.Text)), "%"c)
            If Not calledWithoutField Then
                Me.Close()
            End If
        ElseIf e.KeyCode = Keys.Back Then

            ' Trims one character while more than one remains and the value is non-zero, e.g.
            ' "125" becomes "12"; a single character or a zero value such as "0.0" clears the box.
            If Len(txtData.Text) > 1 Then

                If Val(txtData.Text & "") <> 0 Then
                    txtData.Text = Strings.Left(txtData.Text, Len(txtData.Text) - 1)
                    Return
                End If
            End If


            result = True
            txtData.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A button does what its key does in KeyPressing; its name (c0 to c9, cDot, cDiv, cMul, cSub,
    ''' cPlus, cPer) tells which key, as the captions are blank.
    ''' </summary>
    Private Sub calculatorButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim key As Keys
        Select Case CType(sender, Button).Name
            Case "cDot" : key = Keys.Decimal
            Case "cDiv" : key = Keys.Divide
            Case "cMul" : key = Keys.Multiply
            Case "cSub" : key = Keys.Subtract
            Case "cPlus" : key = Keys.Add
            Case "cPer" : key = Keys.P
            Case Else : key = CType(Keys.NumPad0 + CInt(CType(sender, Button).Name.Substring(1)), Keys)
        End Select
        KeyPressing(sender, New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Adds a digit or the point to the entry ("0" is replaced, a second point is ignored) and keeps
    ''' answer, the total that Enter returns, up to date with the entry.
    ''' </summary>
    Private Sub AddChar(ByVal c As Char)
        If txtData.Text = "0" Then txtData.Text = ""
        If c = "."c AndAlso txtData.Text.Contains(".") Then Return
        txtData.Text &= c
        answer = Compute(oldValue, msgString, CDec(Val(txtData.Text)))
    End Sub

    ''' <summary>
    ''' An operator key: the pending operator joins the total num1 and the entry num2, the total is
    ''' kept as the answer, and oper becomes the pending operator.
    ''' </summary>
    Private Sub ApplyOperator(ByVal num1 As Decimal, ByVal num2 As Decimal, ByVal oper As Char)
        answer = Compute(num1, msgString, num2, oper)
        oldValue = answer
        msgString = oper
        answerText = answer.ToString()
    End Sub

    ''' <summary>
    ''' The calculators' arithmetic, left to right: the pending operator (+, -, * or /) joins the
    ''' total and the entry; with none pending the entry is the new total. When the key pressed is
    ''' "%", the entry is first taken as that percent of the total, so 200 + 10 % gives 220.
    ''' Division by zero leaves the total as it was.
    ''' </summary>
    Public Shared Function Compute(ByVal total As Decimal, ByVal pending As String, ByVal entry As Decimal, Optional ByVal pressed As Char = Nothing) As Decimal
        If pressed = "%"c Then entry = total * entry / 100
        Select Case pending
            Case "+" : Return total + entry
            Case "-" : Return total - entry
            Case "*" : Return total * entry
            Case "/" : Return If(entry = 0, total, total / entry)
            Case Else : Return entry
        End Select
    End Function
End Class
