Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace SolmeTix.Net

    Public Class getNTP

        'NTPサーバーから現在時刻を取得
        Public Shared Function DoSocketNTPTime(ByVal server As String) As DateTime

            Dim ASCII As Encoding = Encoding.ASCII
            ' The request is 48 bytes, the size of an NTP header, and every byte is zero except
            ' the first.
            Dim sendData(47) As Byte
            sendData(0) = 11
            Dim bytesReceived As Integer
            Dim decDays, decHours, decMinutes, decSeconds, decTotal As Decimal
            Dim dtResult As DateTime
            Dim epHost As IPEndPoint
            Dim ipHost As IPAddress
            ' The reply buffer has 51 bytes, which is enough to hold bytes 40 to 43. Those bytes
            ' carry the server's transmit-time seconds and are read as a big-endian unsigned
            ' 32-bit value.
            Dim recvData(50) As Byte
            Dim sock As Socket
            Dim strResult As String = Nothing

            'サーバーへ接続
            ipHost = Dns.GetHostEntry(server).AddressList(0)
            ' Port 123 is the well-known NTP port.
            epHost = New IPEndPoint(ipHost, 123)
            sock = New Socket(ipHost.AddressFamily, SocketType.Dgram, ProtocolType.Udp)
            ' Receive throws after 1000 ms with no reply.
            sock.ReceiveTimeout = 1000
            ' Connect on a UDP socket only fixes the default remote endpoint. It sends nothing, so
            ' Connected is true even when no server is listening.
            sock.Connect(epHost)

            If Not sock.Connected Then
                strResult = "Unable　to　connect　to　host"
                Return CDate(strResult)
            End If

            '要求を送信して応答を受信
            Try
                sock.Send(sendData)
                ' If no reply arrives within the timeout, Receive throws. The Finally block still
                ' closes the socket in that case.
                bytesReceived = sock.Receive(recvData)
            Finally
                sock.Close()
            End Try

            strResult = "Default　HTML　page　on　" & server & ":" & vbCrLf
            strResult &= ASCII.GetString(recvData, 0, bytesReceived)

            '送信時刻の秒数部分を取り出す
            decTotal = CDec(recvData(40)) * 2 ^ 24 + CDec(recvData(41)) * 2 ^ 16 + CDec(recvData(42)) * 2 ^ 8 + CDec(recvData(43))
            ' Converts seconds counted from 1900 into seconds counted from 1970-01-01, the base
            ' used below.
            decTotal = decTotal - 2208988800

            ' For example, 90061 seconds gives 1 day, 1 hour, 1 minute and 1 second.
            decDays = decTotal \ 86400
            decSeconds = decTotal Mod 86400
            decHours = decSeconds \ 3600
            decSeconds = decSeconds Mod 3600
            decMinutes = decSeconds \ 60
            decSeconds = decSeconds Mod 60

            dtResult = CDate(DateAdd("d", decDays, "1970/01/01") & "　" & decHours & ":" & decMinutes & ":" & decSeconds)

            'ローカル時刻に変換
            dtResult = DateAdd(DateInterval.Hour, TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Hours, dtResult)
            ' The offset is applied in two steps, hours and then minutes. For an offset of +05:30,
            ' the code adds 5 hours and then 30 minutes.
            dtResult = DateAdd(DateInterval.Minute, TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Minutes, dtResult)

            Return dtResult

        End Function

    End Class

End Namespace
