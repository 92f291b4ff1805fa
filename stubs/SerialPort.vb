' Stand-in for the serial port under Mono (see README, Stand-ins). Mono's SerialPort cannot open
' a pseudo-terminal (its modem-line ioctl fails) and never raises DataReceived. This class keeps
' the framework SerialPort's settings and port list, reads and writes the port's path as a file,
' and raises DataReceived from a thread that reads the port as data arrives.
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Public Class SerialPort
    Inherits System.IO.Ports.SerialPort

    Private PortIn As FileStream
    Private PortOut As FileStream
    Private Reader As Thread
    Private ReadOnly Received As New StringBuilder

    Public Shadows Event DataReceived As SerialDataReceivedEventHandler

    <DllImport("libc")>
    Private Shared Function tcflush(ByVal fd As Integer, ByVal queue As Integer) As Integer
    End Function

    <StructLayout(LayoutKind.Sequential)>
    Private Structure PollFd
        Public Fd As Integer
        Public Events As Short
        Public Returned As Short
    End Structure

    <DllImport("libc")>
    Private Shared Function poll(ByRef fds As PollFd, ByVal count As UIntPtr, ByVal timeout As Integer) As Integer
    End Function

    Private Closing As Boolean

    Public Shadows ReadOnly Property IsOpen As Boolean
        Get
            Return PortOut IsNot Nothing
        End Get
    End Property

    Public Shadows Sub Open()
        If IsOpen Then Throw New InvalidOperationException("The port is already open.")
        PortIn = New FileStream(PortName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        PortOut = New FileStream(PortName, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        ' As a serial driver does on open, what arrived before is dropped (TCIFLUSH).
        tcflush(PortIn.SafeFileHandle.DangerousGetHandle().ToInt32(), 0)
        SyncLock Received
            Received.Clear()
        End SyncLock
        Closing = False
        Reader = New Thread(AddressOf ReadFromPort)
        Reader.IsBackground = True
        Reader.Start(PortIn)
    End Sub

    Public Shadows Sub Close()
        If Not IsOpen Then Return
        ' The reader waits for the port in slices of 100 ms and reads only what has arrived, so it
        ' ends here without taking a reply meant for the port's next reader (an Abort did not
        ' always end a read that waited, which then took the next reply).
        Closing = True
        ' A reader still in a DataReceived handler, which may wait for the thread closing the
        ' port, is aborted there.
        If Not Reader.Join(1000) Then
            Reader.Abort()
            Reader.Join()
        End If
        PortOut.Close()
        PortOut = Nothing
        PortIn.Close()
        PortIn = Nothing
    End Sub

    Public Shadows Sub Write(ByVal text As String)
        If Not IsOpen Then Throw New InvalidOperationException("The port is closed.")
        Dim Bytes As Byte() = Encoding.GetBytes(text)
        PortOut.Write(Bytes, 0, Bytes.Length)
        PortOut.Flush()
    End Sub

    Public Shadows Function ReadExisting() As String
        SyncLock Received
            Dim Text As String = Received.ToString()
            Received.Clear()
            Return Text
        End SyncLock
    End Function

    ''' <summary>
    ''' Blocks until a whole line has arrived (or ReadTimeout runs out) and returns it without
    ''' the NewLine.
    ''' </summary>
    Public Shadows Function ReadLine() As String
        SyncLock Received
            Do
                Dim Text As String = Received.ToString()
                Dim LineEnd As Integer = Text.IndexOf(NewLine)
                If LineEnd >= 0 Then
                    Received.Remove(0, LineEnd + NewLine.Length)
                    Return Text.Substring(0, LineEnd)
                End If
                If Not Monitor.Wait(Received, ReadTimeout) Then Throw New TimeoutException()
            Loop
        End SyncLock
    End Function

    Private Sub ReadFromPort(ByVal state As Object)
        Dim Source As FileStream = CType(state, FileStream)
        Dim Buffer(255) As Byte
        Dim Wait As PollFd
        Wait.Fd = Source.SafeFileHandle.DangerousGetHandle().ToInt32()
        Wait.Events = 1 ' POLLIN
        Try
            Do
                Dim Ready As Integer = poll(Wait, New UIntPtr(1UI), 100)
                If Closing Then Exit Do
                If Ready <= 0 Then Continue Do
                Dim Count As Integer = Source.Read(Buffer, 0, Buffer.Length)
                ' End of file (a port that never answers) or a port closed meanwhile ends it.
                If Count <= 0 OrElse Source IsNot PortIn Then Exit Do
                Dim Lines As Integer
                SyncLock Received
                    Received.Append(Encoding.GetString(Buffer, 0, Count))
                    Monitor.PulseAll(Received)
                    Lines = Received.ToString().Split(NewLine.Chars(NewLine.Length - 1)).Length - 1
                End SyncLock
                ' One event for each whole line waiting, as a device's line arrives in several
                ' pieces: lines that came while no handler was attached are handed on too.
                For Line As Integer = 1 To Lines
                    RaiseEvent DataReceived(Me, Nothing)
                Next
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        End Try
    End Sub
End Class
