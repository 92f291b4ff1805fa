' Stand-in for the JALROLIA_41 device (see README, Stand-ins). socat joins it to a pseudo-terminal
' at /dev/ttyUSB0: it reads the program's commands from standard input, where they come with no
' separators (several may arrive together, one may arrive in pieces), and writes one reply line
' for each to standard output. It keeps the device's state: lights, tone and gain, switch, name,
' type, serial number, contact value and licence count. The licence count starts at 0 and only
' WrtLS04 changes it. Each command and reply is also written to standard error.
'
' Usage: mono Device.exe [--patch VALUE] [--sn SERIAL]
'   --patch  the skin-contact value that "Patch Val" answers (0 to 9999, default 650)
'   --sn     the serial number that "MySN" answers (default JL41-00001)
Imports System.IO
Imports System.Text
Imports System.Threading

Module Device

    ' The commands the program sends. Those ending in a space take a number after them.
    Private ReadOnly Commands As String() = {"YPin on", "YPin off", "GPin on", "GPin off", "RPin off",
        "Synch Switch", "TPin on ", "TPin off", "MyName", "MyType", "MySN", "MyLS04", "WrtLS04 ", "Patch Val"}

    ' How long a number at the end of what has arrived waits for more digits.
    Private Const NumberWait As Integer = 50

    Private ReadOnly Received As New StringBuilder
    Private InputEnded As Boolean = False
    Private Output As Stream

    ' The device's state.
    Private Yellow As Boolean = False
    Private Green As Boolean = False
    Private Red As Boolean = False
    Private SwitchOn As Boolean = True
    Private ToneOn As Boolean = False
    Private Gain As Integer = 0
    Private ReadOnly DeviceName As String = "JALROLIA_41"
    Private ReadOnly DeviceType As String = "41"
    Private SerialNumber As String = "JL41-00001"
    Private PatchValue As Integer = 650
    Private Licences As Integer = 0

    Function Main(ByVal args As String()) As Integer
        Dim i As Integer = 0
        While i < args.Length
            If args(i) = "--patch" AndAlso i + 1 < args.Length Then
                If Not Integer.TryParse(args(i + 1), PatchValue) OrElse PatchValue < 0 OrElse PatchValue > 9999 Then
                    Console.Error.WriteLine("Device: --patch takes a number from 0 to 9999")
                    Return 2
                End If
                i += 2
            ElseIf args(i) = "--sn" AndAlso i + 1 < args.Length Then
                SerialNumber = args(i + 1)
                i += 2
            Else
                Console.Error.WriteLine("Usage: mono Device.exe [--patch VALUE] [--sn SERIAL]")
                Return 2
            End If
        End While

        Output = Console.OpenStandardOutput()
        Dim Reader As New Thread(AddressOf ReadInput)
        Reader.IsBackground = True
        Reader.Start()
        Console.Error.WriteLine("Device: " & DeviceName & ", serial " & SerialNumber & ", contact " & PatchValue & ", licences " & Licences)

        SyncLock Received
            Do
                Dim Waiting As Boolean = TakeCommands(False)
                If InputEnded Then Exit Do
                If Waiting Then
                    ' A number may still be arriving: when nothing more comes, it is whole.
                    Dim Before As Integer = Received.Length
                    Monitor.Wait(Received, NumberWait)
                    If Received.Length = Before AndAlso Not InputEnded Then TakeCommands(True)
                Else
                    Monitor.Wait(Received)
                End If
            Loop
            TakeCommands(True)
        End SyncLock
        Console.Error.WriteLine("Device: input ended")
        Return 0
    End Function

    Private Sub ReadInput()
        Dim Input As Stream = Console.OpenStandardInput()
        Dim Buffer(255) As Byte
        Do
            Dim Count As Integer
            Try
                Count = Input.Read(Buffer, 0, Buffer.Length)
            Catch ex As IOException
                Count = 0
            End Try
            SyncLock Received
                If Count <= 0 Then
                    InputEnded = True
                Else
                    Received.Append(Encoding.GetEncoding(28591).GetString(Buffer, 0, Count))
                End If
                Monitor.PulseAll(Received)
            End SyncLock
            If Count <= 0 Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Answers every whole command at the start of what has arrived and drops what begins no
    ''' command. Returns True when it stopped at a number that may not be whole yet; with
    ''' numberEnded such a number is taken as it is.
    ''' </summary>
    Private Function TakeCommands(ByVal numberEnded As Boolean) As Boolean
        Do
            Dim Text As String = Received.ToString()
            If Text.Length = 0 Then Return False
            Dim Found As Boolean = False
            Dim StartOfOne As Boolean = False
            For Each Command As String In Commands
                If Text.StartsWith(Command, StringComparison.Ordinal) Then
                    If Not Command.EndsWith(" ") Then
                        Received.Remove(0, Command.Length)
                        Answer(Command, 0)
                        Found = True
                        Exit For
                    End If
                    ' The number: an optional minus sign, then digits.
                    Dim NumberEnd As Integer = Command.Length
                    If NumberEnd < Text.Length AndAlso Text(NumberEnd) = "-"c Then NumberEnd += 1
                    While NumberEnd < Text.Length AndAlso Char.IsDigit(Text(NumberEnd))
                        NumberEnd += 1
                    End While
                    Dim Digits As String = Text.Substring(Command.Length, NumberEnd - Command.Length)
                    If NumberEnd = Text.Length AndAlso Not numberEnded Then Return True
                    Dim Number As Integer
                    If Integer.TryParse(Digits, Number) Then
                        Received.Remove(0, NumberEnd)
                        Answer(Command.TrimEnd(), Number)
                        Found = True
                    End If
                    Exit For
                End If
                If Command.StartsWith(Text, StringComparison.Ordinal) Then StartOfOne = True
            Next
            If Not Found Then
                ' The start of a command waits for the rest; anything else is dropped.
                If StartOfOne Then Return False
                Received.Remove(0, 1)
            End If
        Loop
    End Function

    Private Sub Answer(ByVal command As String, ByVal number As Integer)
        Dim Reply As String
        Select Case command
            Case "YPin on"
                Yellow = True
                Reply = "YELLOW -> Online"
            Case "YPin off"
                Yellow = False
                Reply = "YELLOW -> Offline"
            Case "GPin on"
                Green = True
                Reply = "GREEN -> Online"
            Case "GPin off"
                Green = False
                Reply = "GREEN -> Offline"
            Case "RPin off"
                Red = False
                Reply = "RED -> Offline"
            Case "Synch Switch"
                ' The red light follows the switch.
                Red = SwitchOn
                Reply = If(Red, "RED -> Online", "RED -> Offline")
            Case "TPin on"
                ToneOn = True
                Gain = number
                Reply = "TONE -> Online"
            Case "TPin off"
                ToneOn = False
                Reply = "TONE -> Offline"
            Case "MyName"
                Reply = DeviceName
            Case "MyType"
                Reply = DeviceType
            Case "MySN"
                Reply = SerialNumber
            Case "MyLS04"
                Reply = Licences & ".0"
            Case "WrtLS04"
                Licences = number
                Reply = Licences & ".0"
            Case "Patch Val"
                Reply = PatchValue.ToString()
            Case Else
                Return
        End Select
        Dim Bytes As Byte() = Encoding.ASCII.GetBytes(Reply & vbLf)
        Output.Write(Bytes, 0, Bytes.Length)
        Output.Flush()
        Console.Error.WriteLine("< " & command & If(command.StartsWith("TPin on") OrElse command = "WrtLS04", " " & number, "") & "  > " & Reply)
    End Sub

End Module
