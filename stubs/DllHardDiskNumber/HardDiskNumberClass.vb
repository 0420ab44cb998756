Imports System.IO

' Stand-in for DllHardDiskNumber.HardDiskNumberClass (the disk's serial and number on Windows), which
' isn't to be had: both read the serial of this machine's first disk that shows one under /sys/block
' ("" where none does, as in most virtual machines).

Public Class HardDiskNumberClass
    Public Function GetHardDiskID_Windows_MS() As String
        For Each disk As String In If(Directory.Exists("/sys/block"), Directory.GetDirectories("/sys/block"), New String() {})
            For Each serial As String In {Path.Combine(disk, "serial"), Path.Combine(disk, "device", "serial")}
                If File.Exists(serial) AndAlso File.ReadAllText(serial).Trim() <> "" Then Return File.ReadAllText(serial).Trim()
            Next
        Next
        Return ""
    End Function

    Public Function GetHardDiskNumber() As String
        Return GetHardDiskID_Windows_MS()
    End Function
End Class
