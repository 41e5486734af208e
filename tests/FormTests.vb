Imports System.Windows.Forms
Imports NUnit.Framework
Imports mXRS_WSDA_VB.NET_Sample_Code

''' <summary>
''' Drives the Main form as a user would: it sets controls, clicks buttons and checks the Events,
''' Command Sent and Response Received boxes. Each test gets a new shown form from SetUp, which
''' TearDown closes. Send waits for a reply by pumping the form's messages, because replies reach
''' the form through callbacks queued to the thread that opened the port. The expected byte counts
''' and values follow from how BaseStation builds each reply.
''' </summary>
<TestFixture>
Public Class FormTests

    Private form As Main

    <SetUp>
    Public Sub ShowForm()
        form = New Main()
        form.Show()
    End Sub

    <TearDown>
    Public Sub CloseForm()
        form.Close()
    End Sub

    <Test>
    Public Sub StartListsTheCommandsAndIntro()
        Assert.That(form.cmbCommand.Items.Count, [Is].EqualTo(16))
        Assert.That(form.cmbCommand.Text, [Is].EqualTo("Short Ping"))
        Assert.That(form.cmbDecHex.Text, [Is].EqualTo("Decimal"))
        Assert.That(form.txtEvents.Lines, Has.Length.EqualTo(2))
        Assert.That(form.txtEvents.Lines(0), Does.StartWith("Sample code demonstrating node commands"))
    End Sub

    <Test>
    Public Sub ClearTextEmptiesTheThreeBoxes()
        form.txtCommandSent.Text = "1"
        form.txtResponseReceived.Text = "2"
        form.btnClearText.PerformClick()
        Assert.That(form.txtEvents.Text & form.txtCommandSent.Text & form.txtResponseReceived.Text, [Is].Empty)
    End Sub

    <TestCase("Initiate Real-Time Streaming", "streaming sweeps have been set to 1000")>
    <TestCase("Initiate Low Duty Cycle", "1 sample every 15 seconds")>
    <TestCase("Auto-Balance Channel", "Only applicable to channels 1, 2, 3 and 4")>
    <TestCase("Node Discovery", "Turn the node off")>
    Public Sub ChoosingACommandShowsItsHint(command As String, hint As String)
        form.cmbCommand.SelectedItem = command
        Assert.That(form.txtEvents.Text, Does.Contain(hint))
    End Sub

    <Test>
    Public Sub OddEEPROMAddressIsSetBackToZero()
        ' 7 is odd, so the form puts it back to 0, while the even 8 stays.
        form.numEEPROMAddress.Value = 7
        Assert.That(form.numEEPROMAddress.Value, [Is].EqualTo(0))
        form.numEEPROMAddress.Value = 8
        Assert.That(form.numEEPROMAddress.Value, [Is].EqualTo(8))
    End Sub

    ' Chooses the command, presses Send Command and pumps the form until Events shows awaited.
    Private Sub Send(command As String, awaited As String)
        form.cmbCommand.SelectedItem = command
        form.btnSendCommand.PerformClick()
        Dim deadline As Date = Now.AddSeconds(5)
        ' Without DoEvents the posted byte callbacks would never run, and the loop would only wait
        ' out the deadline. If the deadline passes, Send returns quietly and the caller's
        ' assertions report the failure.
        Do Until form.txtEvents.Text.Contains(awaited) OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Function Bytes(box As TextBox) As String()
        ' RemoveEmptyEntries drops the leading and doubled spaces the boxes use, so "  3  0  1  1
        ' 3" gives five items.
        Return box.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <TestCase("Short Ping", 3, 1, "Response successful!")>
    <TestCase("Long Ping", 10, 13, "Response successful!", "LQI:  190", "Base Station RSSI: -56 dBm")>
    <TestCase("Initiate Sleep Mode", 3, 0, "Command was sent!")>
    <TestCase("Stop Node", 10, 3, "Response successful!")>
    <TestCase("Arm Node", 21, 14, "Response successful!", "LQI:  190", "Base Station RSSI: -56 dBm")>
    <TestCase("Trigger Armed Datalogging", 18, 0, "Command was sent!")>
    <TestCase("Erase Session Data", 7, 1, "Response successful!")>
    <TestCase("Initiate Real-Time Streaming", 3, 1020, "Response successful!")>
    <TestCase("Initiate Low Duty Cycle", 10, 19, "Response successful!", "Just the first Low Duty Cycle packet")>
    <TestCase("Initiate Synchronized Sampling", 10, 13, "Response successful!", "Synchronized Sampling data packets are now being sent")>
    <TestCase("Auto-Balance Channel", 6, 0, "Command was sent!")>
    Public Sub CommandGetsTheReplyItsBranchExpects(command As String, sent As Integer, received As Integer, ParamArray events() As String)
        ' Waits on the last listed line, so the other expected lines are already written.
        Send(command, events(events.Length - 1))
        Assert.That(Bytes(form.txtCommandSent), Has.Length.EqualTo(sent))
        ' Received counts trace BaseStation: a plain Packet is 13 bytes (0 to 12), Arm Node adds 1
        ' extra byte for 14, Low Duty Cycle adds 6 for 19, Stop Node is 3 bytes, and streaming
        ' sends 255 sweeps of 4 bytes, 1020 in all. Commands with no reply get 0.
        Assert.That(Bytes(form.txtResponseReceived), Has.Length.EqualTo(received))
        For Each line As String In events
            ' A line passes if it equals the expected text or starts with it, so lines with a
            ' trailing value also match.
            Assert.That(form.txtEvents.Lines, Has.Member(line).Or.Some.StartsWith(line))
        Next
    End Sub

    <TestCase("Initiate Sleep Mode")>
    <TestCase("Trigger Armed Datalogging")>
    <TestCase("Auto-Balance Channel")>
    Public Sub CommandAfterOneWithNoReplySucceedsAtFirstPress(first As String)
        ' The ping that follows a command the base station never answers must already get its
        ' reply at its first press.
        Send(first, "Command was sent!")
        Send("Short Ping", "Response successful!")
        Assert.That(form.txtEvents.Lines, Has.Member("Response successful!"))
    End Sub

    <Test>
    Public Sub EEPROMValueWrittenIsReadBack()
        ' BaseStation keeps the written word at the address from command bytes 8 and 9. Zeroing
        ' the value box before the read shows that the 300 came back in the reply.
        form.numEEPROMAddress.Value = 4
        form.numEEPROMValue.Value = 300
        Send("Write Node EEPROM", "Base Station RSSI")
        Assert.That(form.txtEvents.Lines, Has.Member("Response successful!"))
        form.numEEPROMValue.Value = 0
        Send("Read Node EEPROM", "Base Station RSSI")
        Assert.That(form.txtEvents.Lines, Has.Member("Response successful!"))
        Assert.That(form.numEEPROMValue.Value, [Is].EqualTo(300))
    End Sub

    <Test>
    Public Sub DownloadPageShowsThePointsSent()
        ' Page 3 covers points 396 to 527. Sample(1, 396) is 2048 + 256 + 2772 Mod 256 = 2516. The
        ' last Events line has three leading words before the 132 values, hence 3 + 132 and
        ' indices 3 and 134, checked against reply bytes 1-2 and 263-264.
        form.numPageNumber.Value = 3
        Send("Download Page", "132 Data Points")
        Assert.That(form.txtEvents.Lines, Has.Member("Response successful!"))
        Dim reply() As String = Bytes(form.txtResponseReceived)
        Dim points() As String = form.txtEvents.Lines(form.txtEvents.Lines.Length - 1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.That(points, Has.Length.EqualTo(3 + 132))
        Assert.That(CInt(points(3)), [Is].EqualTo(CInt(reply(1)) * 256 + CInt(reply(2))))
        Assert.That(CInt(points(134)), [Is].EqualTo(CInt(reply(263)) * 256 + CInt(reply(264))))
    End Sub

    <Test>
    Public Sub ReadSingleSensorShowsTheChannelsValue()
        form.numChannelNumber.Value = 3
        Send("Read Single Sensor", "Sensor Value")
        Dim reply() As String = Bytes(form.txtResponseReceived)
        Assert.That(form.txtEvents.Lines, Has.Member("Response successful!"))
        ' Channel 3 gives Sample(3, 0) = 2048 + 768 = 2816. Str puts a leading space before a
        ' positive number, matching the form's line.
        Assert.That(form.txtEvents.Lines, Has.Member("Sensor Value: " & Str(CInt(reply(1)) * 256 + CInt(reply(2)))))
        ' The bytes are command 3, node address 1 as 0 1, then 1, then the channel 3 that
        ' BaseStation reads from byte 4.
        Assert.That(form.txtCommandSent.Text, [Is].EqualTo("  3  0  1  1  3"))
    End Sub

    <Test>
    Public Sub NodeDiscoveryShowsTheNodeThatAnnouncesItself()
        ' The discovery reply is the 26-byte announcement built when the port opens. It carries
        ' the address the last command named, so pinging 300 first makes it show 300.
        form.numNodeAddress.Value = 300
        Send("Short Ping", "Response successful!")
        Send("Node Discovery", "Base Station RSSI")
        Assert.That(form.txtEvents.Lines, Has.Member("Response successful!"))
        Assert.That(form.txtEvents.Lines, Has.Member("Node Address:  300"))
        Assert.That(form.txtEvents.Lines, Has.Member("LQI:  190"))
        Assert.That(Bytes(form.txtResponseReceived), Has.Length.EqualTo(26))
    End Sub

    <Test>
    Public Sub HexPadsBytesUnderSixteen()
        form.cmbDecHex.SelectedItem = "Hex"
        form.numNodeAddress.Value = 10
        Send("Short Ping", "Response successful!")
        ' Address 10 is sent as the two bytes 00 0A, each padded to two hex digits.
        Assert.That(form.txtCommandSent.Text, [Is].EqualTo(" 02 00 0A"))
        Assert.That(form.txtResponseReceived.Text, [Is].EqualTo(" 02"))
    End Sub

    <Test>
    Public Sub AutoBalanceOfChannelFiveIsRefusedUnsent()
        form.numChannelNumber.Value = 5
        ' Channel 5 is refused before anything is written, so the Command Sent box stays empty.
        Send("Auto-Balance Channel", "Only channels 1 through 4 can be auto-balanced.")
        Assert.That(form.txtEvents.Lines, Has.Member("Only channels 1 through 4 can be auto-balanced."))
        Assert.That(form.txtCommandSent.Text, [Is].Empty)
    End Sub

    <Test>
    Public Sub MissingCommPortIsReported()
        ' Open throws an IOException for any name but COM1, and the form shows its message after
        ' "Error Message: ".
        form.numCommPort.Value = 2
        Send("Short Ping", "Error Message")
        Assert.That(form.txtEvents.Lines, Has.Member("Error Message: The port 'COM2' does not exist."))
    End Sub
End Class
