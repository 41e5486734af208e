Imports System.Windows.Forms
Imports NUnit.Framework
Imports mXRS_WSDA_VB.NET_Sample_Code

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
        form.numEEPROMAddress.Value = 7
        Assert.That(form.numEEPROMAddress.Value, [Is].EqualTo(0))
        form.numEEPROMAddress.Value = 8
        Assert.That(form.numEEPROMAddress.Value, [Is].EqualTo(8))
    End Sub
End Class
