' Stand-in for the wireless sensor base station on COM1 and the one node it reaches, which are not
' on these machines. Each reply is worked out from the command's bytes; bytes of a reply that the
' program does not read are 0.
Namespace Global.System.IO.Ports

    Friend Class BaseStation

        ' The link: LQI, and RSSI as the raw byte (200 is -56 dBm).
        Private Const LinkQuality As Byte = 190, LinkStrength As Byte = 200
        ' The node's radio channel and model number.
        Private Const RadioChannel As Byte = 15, ModelNumber As Integer = 2101

        ' The node answers to the address the commands last named.
        Private nodeAddress As Integer = 1
        Private ReadOnly eeprom(65535) As Integer

        ''' <summary>
        ''' What the base station sends back for a command: nothing for Initiate Sleep Mode (&amp;H32),
        ''' Auto-Balance Channel (&amp;H62) and Trigger Armed Datalogging.
        ''' </summary>
        Public Function Answer(ByVal command() As Byte) As Byte()
            If command(0) = &HAA Then Return AnswerPacket(command)
            nodeAddress = command(1) * 256 + command(2)
            Select Case command(0)
                Case 2, 6 'short ping, erase session data
                    Return {command(0)}
                Case 3 'read single sensor of channel command(4)
                    Dim reply(4) As Byte
                    reply(0) = 3
                    PutWord(reply, 1, Sample(command(4), 0))
                    Return Summed(reply, 1, 2)
                Case 5 'download page: its 132 points
                    Dim page As Integer = command(3) * 256 + command(4)
                    Dim reply(266) As Byte
                    reply(0) = 5
                    For point As Integer = 0 To 131
                        PutWord(reply, 1 + 2 * point, Sample(1, page * 132 + point))
                    Next
                    Return Summed(reply, 1, 264)
                Case &H38 'real-time streaming: 255 sweeps of channel 1
                    Dim sweeps(1019) As Byte
                    For sweep As Integer = 0 To 254
                        sweeps(4 * sweep) = &HFF
                        sweeps(4 * sweep + 1) = 1 'channel mask
                        PutWord(sweeps, 4 * sweep + 2, Sample(1, sweep))
                    Next
                    Return sweeps
            End Select
            Return {}
        End Function

        ''' <summary>
        ''' The node's own packet, 26 bytes, sent when it is switched on.
        ''' </summary>
        Public Function Announcement() As Byte()
            Dim reply() As Byte = Packet(RadioChannel, ModelNumber)
            ReDim Preserve reply(25)
            Return reply
        End Function

        Private Function AnswerPacket(ByVal command() As Byte) As Byte()
            nodeAddress = command(3) * 256 + command(4)
            Select Case command(7)
                Case 2, &H3B 'long ping, synchronized sampling
                    Return Packet(command(7), 0)
                Case 3 'read node EEPROM
                    Return Packet(3, eeprom(command(8) * 256 + command(9)))
                Case 4 'write node EEPROM
                    eeprom(command(8) * 256 + command(9)) = command(10) * 256 + command(11)
                    Return Packet(4, command(10) * 256 + command(11))
                Case &HD 'arm node
                    Return Packet(&HD, 0, 1)
                Case &H38 'low duty cycle: the first data packet
                    Return Packet(&H38, Sample(1, 0), 6)
                Case &H90 'stop node
                    Return {&HAA, &H90, 1}
            End Select
            Return {}
        End Function

        ''' <summary>
        ''' AA 07 00, the node address, 0, then first and word in bytes 6 to 8, LQI and RSSI in 9 and
        ''' 10, extra bytes and the checksum of bytes 2 to last-4 in the last two.
        ''' </summary>
        Private Function Packet(ByVal first As Byte, ByVal word As Integer, Optional ByVal extra As Integer = 0) As Byte()
            Dim reply(12 + extra) As Byte
            reply(0) = &HAA
            reply(1) = 7
            PutWord(reply, 3, nodeAddress)
            reply(6) = first
            PutWord(reply, 7, word)
            reply(9) = LinkQuality
            reply(10) = LinkStrength
            Return Summed(reply, 2, 8 + extra)
        End Function

        ' Reading n of a channel: a ramp from a level of the channel's own.
        Private Shared Function Sample(ByVal channel As Integer, ByVal n As Integer) As Integer
            Return 2048 + 256 * channel + (n * 7) Mod 256
        End Function

        Private Shared Sub PutWord(ByVal bytes() As Byte, ByVal index As Integer, ByVal word As Integer)
            bytes(index) = word \ 256
            bytes(index + 1) = word Mod 256
        End Sub

        ' Puts the sum of bytes first to last, mod 65536, into the last two bytes.
        Private Shared Function Summed(ByVal bytes() As Byte, ByVal first As Integer, ByVal last As Integer) As Byte()
            Dim total As Integer
            For index As Integer = first To last
                total += bytes(index)
            Next
            PutWord(bytes, bytes.Length - 2, total Mod 65536)
            Return bytes
        End Function
    End Class
End Namespace
