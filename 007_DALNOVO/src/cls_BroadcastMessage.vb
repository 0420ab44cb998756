''' <summary>
''' Sends and receives a short ASCII text over UDP broadcast on fixed port 9050, so one side's
''' SendMessage reaches another side's ReciveMessage. SendMessage joins its three values with "|"
''' and broadcasts them once. ReciveMessage binds to port 9050 on every local interface, waits for
''' one datagram and returns its text. Both methods swallow all exceptions, so a failed send is
''' silent and a failed receive returns an empty string.
''' </summary>
Public Class cls_BroadcastMessage
    'สำหรับ สร้าง Message และส่ง BroadCast
    Public Sub SendMessage(ByVal servername As String, ByVal port As Integer, ByVal prototype As Integer)
        Try
            Dim sendMessage As Byte()
            Dim endPoint As System.Net.IPEndPoint
            Dim IpSocket As System.Net.Sockets.Socket

            IpSocket = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, _
                                                    System.Net.Sockets.SocketType.Dgram, _
                                                    System.Net.Sockets.ProtocolType.Udp)
            endPoint = New System.Net.IPEndPoint(System.Net.IPAddress.Broadcast, 9050)

            ' For example, "srv", 8080 and 1 become "srv|8080|1".
            sendMessage = System.Text.Encoding.ASCII.GetBytes(servername & "|" & port.ToString & "|" & prototype.ToString)


            Try
                ' A socket may send to the broadcast address only with this option enabled.
                IpSocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, _
                                         System.Net.Sockets.SocketOptionName.Broadcast, 1)
                IpSocket.SendTo(sendMessage, endPoint)
            Finally
                IpSocket.Close()
            End Try
            IpSocket = Nothing
            endPoint = Nothing
        Catch ex As Exception
        End Try
    End Sub

    'สำหรับ รับ Message จาก Server Mapping
    Public Function ReciveMessage() As String
        Dim receivedText As String = ""
        Try
            Dim receive As Byte()
            Dim dataLenght As Integer
            Dim ipsocket As New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, _
                                                         System.Net.Sockets.SocketType.Dgram, _
                                                         System.Net.Sockets.ProtocolType.Udp)

            Dim ipEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 9050)
            Dim tempEndPoint As System.Net.EndPoint

            Try
                ' If port 9050 is already bound by another socket, binding throws, and the caller
                ' gets "".
                ipsocket.Bind(ipEndPoint)

                tempEndPoint = ipEndPoint

                ' The upper bound 1024 gives a 1025-byte buffer.
                ReDim receive(1024)
                ' This blocks with no timeout until a datagram arrives and overwrites tempEndPoint
                ' with the sender's address.
                dataLenght = ipsocket.ReceiveFrom(receive, tempEndPoint)

                receivedText = System.Text.Encoding.ASCII.GetString(receive, 0, dataLenght)
            Finally
                ipsocket.Close()
            End Try
            ipsocket = Nothing
        Catch ex As Exception
        End Try
        Return receivedText
    End Function
End Class
