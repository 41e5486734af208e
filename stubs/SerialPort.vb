' Stand-in for System.IO.Ports.SerialPort, compiled in place of System.dll's off Windows (see the
' .vbproj): Mono's does not implement ReceivedBytesThreshold or raise DataReceived. It has only the
' members the program calls. The base station stand-in (BaseStation.vb) is plugged into COM1.
' DataReceived is raised on the thread that opened the port: Windows hands a text box written from
' another thread to its own, but Mono's text boxes break when DataReceived writes them off theirs.
Imports System.ComponentModel
Imports System.Threading

Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits Component

        Public Event DataReceived As SerialDataReceivedEventHandler

        Public Property BaudRate As Integer = 9600
        Public Property ReceivedBytesThreshold As Integer = 1

        Private ReadOnly station As New BaseStation()
        Private ReadOnly received As New List(Of Byte)
        Private name As String = "COM1"
        Private isOpen As Boolean
        Private opener As SynchronizationContext
        ' Bumped by Open, Write and Close; bytes on their way arrive only while it stays the same.
        Private session As Integer

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property PortName As String
            Get
                Return name
            End Get
            Set(ByVal value As String)
                If isOpen Then Throw New InvalidOperationException("The PortName cannot be set while the port is open.")
                name = value
            End Set
        End Property

        Public ReadOnly Property BytesToRead As Integer
            Get
                Return received.Count
            End Get
        End Property

        Public Sub Open()
            If isOpen Then Throw New InvalidOperationException("The port is already open.")
            If name <> "COM1" Then Throw New IOException("The port '" & name & "' does not exist.")
            isOpen = True
            opener = SynchronizationContext.Current
            ' A node switched on while the port is open, with nothing written, announces itself.
            Arrive(station.Announcement(), 1000)
        End Sub

        Public Sub Close()
            isOpen = False
            session += 1
            received.Clear()
        End Sub

        Public Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            If Not isOpen Then Throw New InvalidOperationException("The port is closed.")
            Dim command(count - 1) As Byte
            Array.Copy(buffer, offset, command, 0, count)
            Arrive(station.Answer(command), 100)
        End Sub

        Public Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            count = Math.Min(count, received.Count)
            received.CopyTo(0, buffer, offset, count)
            received.RemoveRange(0, count)
            Return count
        End Function

        ' The bytes come one by one after the delay, as a line delivers them, unless the port is
        ' written to or closed meanwhile; DataReceived follows each byte once the threshold is
        ' reached.
        Private Sub Arrive(ByVal bytes() As Byte, ByVal delay As Integer)
            session += 1
            Dim expected As Integer = session
            If bytes.Length = 0 Then Return
            ThreadPool.QueueUserWorkItem(
                Sub(state)
                    Thread.Sleep(delay)
                    opener.Post(
                        Sub(nothingPassed)
                            For Each item As Byte In bytes
                                If session <> expected Then Return
                                received.Add(item)
                                ' The program reads nothing from the event's arguments, which
                                ' System.dll alone can construct.
                                If received.Count >= ReceivedBytesThreshold Then RaiseEvent DataReceived(Me, Nothing)
                            Next
                        End Sub, Nothing)
                End Sub)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
