' Opens the calculator dialog. Type a sum such as 12.5 * 4 + 3 (numeric-pad * and +) and press Enter:
' the dialog closes and its answer is printed.
Module Program
    <STAThread>
    Sub Main()
        Console.WriteLine("Result: " & New WebControl.frmCalculator().dispalyCal("0"c))
    End Sub
End Module
