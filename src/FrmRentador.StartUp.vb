' Runs the main form's startup. The constructor applies the saved culture before the controls are
' built. Load then passes through a chain of gates in order: single instance, serial port
' discovery, the device name and type handshake, the database and registration check, and the
' serial number and license count. Most failed gates close the form; a license count of zero or
' less only disables the start controls. Device talk shares one handshake: a caller clears
' Ready2Tnsmt, writes a command, and spins DoEvents until the DataReceived handler, marshalled to
' the UI thread through UpdateDisplay, stores the reply line in RdString and sets the flag again.
' Commands therefore go out one at a time from the UI thread, and each reply is read from RdString
' right after its wait.
Imports System.Data.SQLite
Imports System.IO.Ports
Imports System.Globalization
Imports System.Threading

Partial Public Class FrmRentador

    Private Sub FrmRentador_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Exit stays disabled until every startup gate has passed, and is enabled again near the
        ' end of Load.
        BtnExit.Enabled = False
        Me.Text = "RENTADOR ML jalrolia " & My.Application.Info.Version.ToString

        ' The process count includes this instance, so a lone copy gives 1 and a second launch
        ' sees 2 and quits.
        If (CheckInstanceOfApp() > 1) Then
            Application.Exit()
            Me.Close()
            Exit Sub
        End If

        W_SqliteFile = Application.StartupPath & "\Foods.db3"
        ' Both database helpers in this file open their connections from this string, so it has to
        ' be set before either of them runs.
        StdDirSqlite = "Data Source=" & W_SqliteFile & ";New=True;Compress=True;Synchronous=Off;Password=DB_PASSWORD_PLACEHOLDER"

        ChkBxDelay.Checked = False
        ChkBxDelay.Visible = False
        NumUpDn.Visible = False
        TxtPtCnt.Visible = False

        BtnStopTest.Enabled = False
        BtnStart.Enabled = False
        BtnSlct.Enabled = False
        BtnAdjast.Enabled = False
        BtnTestPatch.Enabled = False
        BtnLicense.Enabled = False

        ' Centres the form in the working area. "/" gives a Double that is rounded into Integer: a
        ' width gap of 1119 gives 559.5, stored as 560.
        Dim result As Rectangle = System.Windows.Forms.SystemInformation.WorkingArea
        Dim x As Integer = result.Left + ((result.Width - Me.Width) / 2)
        Dim y As Integer = result.Top + ((result.Height - Me.Height) / 2)

        CmbCulture.Items.Add("Ελληνικά")
        CmbCulture.Items.Add("English")
        CmbCulture.Items.Add("Pусский")
        CmbCulture.Enabled = False
        ' The indexes follow the order the items were added: 0 Greek, 1 English, 2 Russian. A
        ' LastVal matching none of these leaves the box with no selection.
        If My.Settings.LastVal = "en-GB" Then
            CmbCulture.SelectedIndex = 1
        Else
            If My.Settings.LastVal = "el-GR" Then
                CmbCulture.SelectedIndex = 0
            Else
                If My.Settings.LastVal = "ru-RU" Then
                    CmbCulture.SelectedIndex = 2
                End If
            End If
        End If


        Me.Location = New Point(x, y)
        Me.MaximizeBox = False

        ReadConfigFile("") 'Read the config file ...
        Timer1.Interval = 1000
        Timer1.Enabled = True

        ' FindPort already closes the form and exits when no port answers, so this branch only has
        ' to stop Load from going on.
        If FindPort() = 0 Then
            Me.Close()
            Application.Exit()
            Exit Sub
        End If
        ' The handler is attached only after probing, so FindPort reads replies itself. It must be
        ' attached before ValidName, whose waits end only when this handler's UpdateDisplay sets
        ' Ready2Tnsmt.
        AddHandler mySPort.DataReceived, AddressOf mySPort_DataReceived

        If Not ValidName("MyName") Then
            MessageBox.Show(RM.GetString("D_Load_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Application.Exit()
            Exit Sub
        End If

        If TestDBfile(W_SqliteFile) Then
            ' Any count other than 3 opens the registration dialog. Load continues only if
            ' W_RegResult comes back True.
            If Not Rd_AppTbl() = 3 Then
                MessageBox.Show(RM.GetString("D_Load_0002"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cur = New frmMarkZeus
                cur.ShowDialog(Me)

                If W_RegResult Then
                Else
                    MessageBox.Show(RM.GetString("D_Load_0003a") & vbCrLf & RM.GetString("D_Load_0003b"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Close()
                    Application.Exit()
                    Exit Sub
                End If
            End If
        Else
            Me.Close() 'Do not ask to terminate process ...
            Exit Sub
        End If

        TxtSNum.Text = Get_OrganonId()

        Dim Lcns As Integer = Rd_Jalrolia_License() 'Assumes that db has been created 
        '                                        and filled with application info ...
        TxtLicense.Text = Lcns.ToString

        BtnTestPatch.Visible = True
        BtnStopTest.Visible = True
        BtnTestPatch.Enabled = True
        StartMinute = Now.Minute
        BtnRegisterMe.Visible = True
        BtnStart.Enabled = True
        BtnTestPatch.Enabled = True
        BtnLicense.Enabled = True
        CmbCulture.Enabled = True
        BtnExit.Enabled = True
        ' A count of zero or less disables the start controls but keeps the form open. A count of
        ' 1 to 4 only warns (Lcns 3 shows D_Load_0005). A count of 5 or more is silent.
        If Lcns <= 0 Then
            Enable_app(False)
            MessageBox.Show(RM.GetString("D_Load_0004"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If Lcns < 5 Then
                MessageBox.Show(RM.GetString("D_Load_0005"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Public Sub New()


        ' The culture is set before InitializeComponent so that the controls and later
        ' RM.GetString calls, which read CurrentUICulture, use it. An empty or unknown LastVal
        ' leaves the thread's default culture.
        If My.Settings.LastVal = "en-GB" Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-GB")
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
        Else
            If My.Settings.LastVal = "el-GR" Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("el-GR")
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("el-GR")
            Else
                If My.Settings.LastVal = "ru-RU" Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("ru-RU")
                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("ru-RU")
                End If
            End If
        End If

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Passing True re-enables only BtnStart and BtnPrsnData; BtnSlct and BtnAdjast keep whatever
    ''' state they had. The argument is returned unchanged.
    ''' </summary>
    Public Function Enable_app(ByVal Enbl As Boolean) As Boolean
        If Enbl Then
            BtnStart.Enabled = True
            BtnPrsnData.Enabled = True
        Else
            BtnStart.Enabled = False
            BtnSlct.Enabled = False
            BtnAdjast.Enabled = False
            BtnPrsnData.Enabled = False
        End If
        Return Enbl
    End Function

    Dim Idx As Integer = 0
    Dim IFounded As Integer = 0 'Flag, Initial value: 0
    Dim OLD_Modalities As New ListBox
    Dim OrganON As Integer = 0
    Dim PortFound As Integer = 0
    ''' <summary>
    ''' Holds the last trimmed line received from the device. Every command's reply is read from
    ''' here once its handshake wait ends.
    ''' </summary>
    Dim RdString As String = "man"
    Dim PCnt As Integer = 0
    Dim StartMinute As Integer = Now.Minute
    ''' <summary>
    ''' This is the handshake flag. It starts True so that the first command does not wait, is
    ''' cleared just before a command is written, and is set again by UpdateDisplay when any line
    ''' arrives.
    ''' </summary>
    Dim Ready2Tnsmt As Boolean = True
    ''' <summary>
    ''' One port object is reused for every candidate during probing and then stays open on the port
    ''' that answered.
    ''' </summary>
    Private mySPort As New SerialPort
    ''' <summary>
    ''' UpdateDisplay sets this when a name reply arrives. ValidName clears it after a match, so the
    ''' early exit in Get_OrganonId's poll is not triggered by a stale name.
    ''' </summary>
    Dim MyNameIs As String = ""
    Dim Foods2bInDLst As New ListBox
    Dim FoodNotInDLst As New ListBox
    Dim RM As New System.Resources.ResourceManager("LanroTo.resources", GetType(FrmRentador).Assembly)

    ''' <summary>
    ''' This runs on the SerialPort's worker thread. Invoke is synchronous, so the next line is not
    ''' read until UpdateDisplay has finished with this one.
    ''' </summary>
    Private Sub mySPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)

        UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
        RdString = mySPort.ReadLine.Trim 'ReadLine is blocking,
        ' 'so we can only call if we know there will be something to read ...
        Me.Invoke(UpdateFormDelegate1)
    End Sub


    ''' <summary>
    ''' Lamp and name lines update the labels. Any other line, such as a serial number, type or
    ''' patch value, falls through untouched. Every line still reaches the flag below, which is what
    ''' releases waiting callers.
    ''' </summary>
    Private Sub UpdateDisplay()
        If RdString = "RED -> Online" Then
            LblR.BackColor = System.Drawing.Color.Red
            LblR.Text = "ON"
            LblG.Visible = True
            ' OrganON follows the red lamp: 1 on "RED -> Online" and 0 on "RED -> Offline".
            OrganON = 1
        Else
            If RdString = "RED -> Offline" Then
                LblR.BackColor = System.Drawing.Color.LightGray
                LblR.Text = "OFF"
                LblG.Visible = False
                OrganON = 0
            Else
                If RdString = "GREEN -> Online" Then
                    LblG.BackColor = System.Drawing.Color.LimeGreen
                    LblG.Text = "Working"
                Else
                    If RdString = "GREEN -> Offline" Then
                        LblG.BackColor = System.Drawing.Color.Gold
                        LblG.Text = "Ready"
                    Else
                        If RdString = "YELLOW -> Online" Then
                            LblY.BackColor = System.Drawing.Color.Yellow
                        Else
                            If RdString = "YELLOW -> Offline" Then
                                LblY.BackColor = System.Drawing.Color.LightGray
                            Else
                                If RdString = "JALROLIA01" Then
                                    MyNameIs = "JALROLIA01"
                                Else
                                    If RdString = "JALROLIA31" Then
                                        MyNameIs = "JALROLIA31"
                                    Else
                                        If RdString = "JALROLIA_41" Then
                                            MyNameIs = "JALROLIA_41"
                                        Else
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Ready2Tnsmt = True

    End Sub

    Private Sub Wait_dSec(ByVal dsec As Integer)
        Dim LoopCnt As Integer = 0
        ' The loop runs dsec*10+1 times for 10 ms each; for example, dsec 5 gives 51 passes, about
        ' 0.51 s plus the time DoEvents takes.
        For LoopCnt = 0 To dsec * 10
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' Only strings shorter than 5 characters are converted. Longer input returns 0 and leaves PCnt
    ''' unchanged. Text that is not numeric, or empty, reads as 0. PCnt counts
    ''' consecutive values below 500 and resets on 500 or more: "123" adds 1, while "750" sets it to
    ''' 0.
    ''' </summary>
    Public Function RcvIsNum(ByVal StrVal As String) As Integer
        Dim RtrnInt As Integer = 0
        Dim myVal As String = Trim(StrVal)

        If myVal.Length < 5 Then
            ' Val reads up to the first non-numeric character and rounds into Integer, so "12ab"
            ' gives 12 and "3.7" gives 4. A reply such as "ERR" gives 0, which still counts as
            ' below 500.
            RtrnInt = Val(myVal)
            If RtrnInt < 500 Then 'Arbitary number
                PCnt += 1
            Else
                PCnt = 0
            End If
        End If
        Return RtrnInt
    End Function

    Public Function ValidName(ByVal MyName As String) As Boolean
        Dim i As Integer = 0
        ' This waits out any reply still pending from an earlier command before the flag is
        ' reused.
        While Not Ready2Tnsmt
            My.Application.DoEvents()
        End While

        For i = 0 To 10
            Sleep(10)
            My.Application.DoEvents()
        Next
        ' The flag is cleared before writing, so the wait below can only end when the reply
        ' arrives or the time runs out.
        Ready2Tnsmt = False
        WritePort(MyName)

        ' A port that never answers its name is given 5 seconds, then taken as no JALROLIA.
        Dim NameDue As Date = Now.AddSeconds(5)
        While Not Ready2Tnsmt And Now < NameDue
            My.Application.DoEvents()

        End While

        ' This polls for up to 101 × 20 ms, about 2 s, for UpdateDisplay to record a name. It
        ' leaves early once a name has been set.
        For i = 0 To 100
            Sleep(20)
            My.Application.DoEvents()
            If Not MyNameIs = "" Then
                Exit For
            End If

        Next
        If MyNameIs = "JALROLIA01" Then
            LblName.Text = ": JALROLIA"
            MyNameIs = ""
        Else
            If MyNameIs = "JALROLIA31" Then
                LblName.Text = ": JALROLIA"
                MyNameIs = ""
            Else
                If MyNameIs = "JALROLIA_41" Then
                    LblName.Text = ": JALROLIA"
                    MyNameIs = ""
                Else
                    ' An unrecognised or missing name sets the type label, not the name label, and
                    ' stops before any type query.
                    LblType.Text = ": UnNown"
                    Return False
                End If
            End If
        End If
        'Here we know that we connect to a JALROLIA class of devices.
        'Now we iust need to read just the type of the device,
        'We do this only once as a protection mechanism ...
        Ready2Tnsmt = False
        WritePort("MyType")
        While Not Ready2Tnsmt
            My.Application.DoEvents()

        End While

        For i = 0 To 100
            Sleep(20)
            My.Application.DoEvents()
        Next

        ' The checks run in order for the substrings "01", "31" and "41". The whole reply is
        ' shown, so "TYPE31" gives ": TYPE31" and True.
        If RdString.Contains("01") Then
            LblType.Text = ": " & RdString
            Return True
        Else
            If RdString.Contains("31") Then
                LblType.Text = ": " & RdString
                Return True
            Else
                If RdString.Contains("41") Then
                    LblType.Text = ": " & RdString
                    Return True
                Else
                    Return False
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' StartTone waits for the reply to "TPin on 100" before sending "GPin on", and StopTone for
    ''' the reply to "TPin off" before sending "GPin off". Other StPatch values send nothing. With no
    ''' Return, the function gives 0.
    ''' </summary>
    Public Function Strt_Stop_Tone(ByVal StPatch As Integer) As Integer
        ' A pending reply must come in first, then a 500 ms pause follows before the tone
        ' commands.
        While Not Ready2Tnsmt
            My.Application.DoEvents()

        End While

        My.Application.DoEvents()
        System.Threading.Thread.Sleep(500)
        My.Application.DoEvents()

        Select Case StPatch
            Case Patch.StartTone
                For i As Integer = 0 To 10
                    Sleep(10)
                    My.Application.DoEvents()
                Next
                Ready2Tnsmt = False

                Dim Gain As String
                ' The gain is appended to the command text, giving "TPin on 100".
                Gain = "100" '100 is the miximum gain in jalrolia driver ...

                WritePort("TPin on " & Gain)

                While Not Ready2Tnsmt
                    My.Application.DoEvents()

                End While

                ' After the TPin reply, about 110 ms pass before the GPin command goes out.
                For i As Integer = 0 To 10 '10
                    Sleep(10)
                    My.Application.DoEvents()
                Next

                WritePort("GPin on")
            Case Patch.StopTone
                For i As Integer = 0 To 10 '10
                    Sleep(10)
                    My.Application.DoEvents()
                Next
                Ready2Tnsmt = False
                WritePort("TPin off")

                While Not Ready2Tnsmt
                    My.Application.DoEvents()

                End While

                For i As Integer = 0 To 10 '10
                    Sleep(10)
                    My.Application.DoEvents()
                Next

                WritePort("GPin off")
        End Select
        While Not Ready2Tnsmt
            My.Application.DoEvents()
        End While
    End Function

    Public Function Rd_PatchVal() As Integer

        For i As Integer = 0 To 10
            Sleep(10)
            My.Application.DoEvents()
        Next
        ' Same handshake as the other queries: clear the flag, write, spin until any line comes
        ' back, then pause about 110 ms.
        Ready2Tnsmt = False
        WritePort("Patch Val")
        While Not Ready2Tnsmt
            My.Application.DoEvents()

        End While

        For i As Integer = 0 To 10
            Sleep(10)
            My.Application.DoEvents()
        Next

        ' The reply line is parsed by RcvIsNum, which also updates PCnt. For example, "320"
        ' returns 320 and adds 1 to PCnt, while "750" returns 750 and resets PCnt. The value is
        ' kept in PatchVal as well as returned.
        PatchVal = RcvIsNum(RdString)
        Return PatchVal
    End Function

    ''' <summary>
    ''' The line that answers MySN is returned as the serial number, whatever arrives during the
    ''' poll after it. The poll exits early only if a device name line arrives in the meantime.
    ''' </summary>
    Public Function Get_OrganonId() As String

        For i As Integer = 0 To 10
            Sleep(10)
            My.Application.DoEvents()
        Next
        Ready2Tnsmt = False
        WritePort("MySN")
        While Not Ready2Tnsmt
            My.Application.DoEvents()

        End While
        Dim SerialNo As String = RdString

        ' This poll lasts up to 101 × 20 ms, about 2 s.
        For i = 0 To 100
            Sleep(20)
            My.Application.DoEvents()
            If Not MyNameIs = "" Then
                Exit For
            End If
        Next
        Return SerialNo
    End Function

    ''' <summary>
    ''' Probes each listed port in turn and stops at the first that takes "YPin on" and then has
    ''' data to read. Returns 1 on success. On failure it returns 0 after closing the form itself.
    ''' </summary>
    Public Function FindPort()
        GetPortName()
        Dim mx As Integer = LstSPorts.Items.Count
        LblConct.Visible = True
        LblPort.Visible = True
        PrgrsBarConn.Visible = True
        ' The bar runs from 0 to the port count plus 1, and the value is set to the 1-based port
        ' index before each probe.
        PrgrsBarConn.Maximum = mx + 1
        PrgrsBarConn.Minimum = 0
        PrgrsBarConn.Value = 0
        PrgrsBarConn.Style = ProgressBarStyle.Continuous

        If mx > 0 Then
            'find port ...
            Dim i As Integer = 0
            For i = 0 To mx - 1
                PrgrsBarConn.Value = i + 1
                ' UsePort is left naming the port that answered, since the loop exits right after
                ' a success.
                UsePort = LstSPorts.Items(i)
                LblPort.Text = "..." & UsePort

                ' CommPortSetup gives False when the shared port is still open or Open throws, and
                ' such a port is skipped.
                If Not CommPortSetup(UsePort) Then
                    Continue For
                End If
                ' A nonzero WritePort result is True. The device then gets 2 seconds before
                ' ReadPort is checked.
                If WritePort("YPin on") Then 'Port can be open, but not talking ...
                    My.Application.DoEvents()
                    System.Threading.Thread.Sleep(2000)
                    My.Application.DoEvents()
                    If ReadPort() > 0 Then
                        PortFound += 1
                        LblStat.Text = ": Connected"
                        LblStat.ForeColor = System.Drawing.Color.Green
                        ' "Synch Switch" is sent once, only to the port that answered, before the
                        ' search ends.
                        WritePort("Synch Switch")
                        Exit For
                    Else
                        ' The shared port must be closed before the next candidate, because
                        ' CommPortSetup refuses a port that is still open. The 1 s pause that
                        ' follows separates the probes.
                        Try
                            mySPort.Close()
                        Catch myErr As Exception
                        End Try

                        System.Threading.Thread.Sleep(1000)
                        My.Application.DoEvents()
                    End If
                Else
                    ' A port that opened but took no write is closed too, for the same reason.
                    Try
                        mySPort.Close()
                    Catch myErr As Exception
                    End Try
                End If
            Next
            ' PortFound rises only on a successful probe, so 0 here means every listed port
            ' failed.
            If PortFound = 0 Then
                LblStat.Text = ": NOT Connected"
                LblStat.ForeColor = System.Drawing.Color.Red
                MessageBox.Show(RM.GetString("FPort_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                PrgrsBarConn.Visible = False
                LblConct.Visible = False
                LblPort.Visible = False
                Me.Close()
                Application.Exit()
                Return (0)

            End If
        Else
            MessageBox.Show(RM.GetString("FPort_0002"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            PrgrsBarConn.Visible = False
            LblConct.Visible = False
            LblPort.Visible = False
            Me.Close()
            Application.Exit()
            Return (0)
        End If
        ' The success path hides the progress controls that the failure paths hide before closing.
        PrgrsBarConn.Visible = False
        LblConct.Visible = False
        LblPort.Visible = False

        Return (1)
    End Function

    Public Function GetPortName() As String

        'Fetches all the COM ports on your system and
        'loads them into the LstSPorts control
        LstSPorts.Items.Clear()
        ' Ports are added in the order GetPortNames returns them, which is also the order FindPort
        ' probes them. The function always returns an empty string.
        For Each sPortName As String In SerialPort.GetPortNames()
            LstSPorts.Items.Add(sPortName)
        Next sPortName
        Return ("")

    End Function

    Public Function CommPortSetup(ByVal Pname As String) As Boolean

        'opens the serial port
        mySPort.PortName = Pname
        ' A port that is already open is reported as a failure instead of being reconfigured.
        If mySPort.IsOpen Then
            Return (False)
        End If
        With mySPort
            .PortName = Pname
            ' The settings are 9600 baud, 8 data bits, no parity, one stop bit and no handshake,
            ' and the device must use the same.
            .BaudRate = 9600
            .DataBits = 8
            .Parity = Parity.None ' IO
            .StopBits = StopBits.One
            .Handshake = Handshake.None
        End With

        ' Open can fail when the port is missing or held by another program. Either case returns
        ' False, so FindPort moves on.
        Try
            mySPort.Open()
        Catch myErr As Exception
            Return (False)
        End Try


        Return (True)
    End Function

    Private Function CheckInstanceOfApp() As Integer

        ' The module name without its extension is the process name; "App.exe" becomes "App".
        ' GetProcessesByName then lists every running copy, including this one.
        Dim allProcessNames As String = System.Diagnostics.Process.GetCurrentProcess().MainModule.ModuleName
        Dim applicationName As String = System.IO.Path.GetFileNameWithoutExtension(allProcessNames)
        Dim allProcessesWithName As Process() = System.Diagnostics.Process.GetProcessesByName(applicationName)

        Return allProcessesWithName.Length

    End Function

    ''' <summary>
    ''' Reads Lcns from the License row with Id 1, lowers it by one, writes it back and returns the
    ''' new value. For example, 7 becomes 6. With no such row TakeN stays 0, the UPDATE matches
    ''' nothing, and -1 is returned.
    ''' </summary>
    Private Function UpDate_Lisence() As Integer
        Dim connection As New SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLiteCommand
        Dim Id4Read As Integer
        Dim SqlRead As String
        Dim TakeN As Integer

        Id4Read = 1
        SqlRead = "SELECT Lcns FROM License " & _
                         "WHERE Id=" & Id4Read
        Dim rScalarValue As SQLiteDataReader
        connection.Open()
        'Read db values ...
        cmd.CommandText = SqlRead
        cmd.Connection = connection
        rScalarValue = cmd.ExecuteReader
        While rScalarValue.Read
            TakeN = CheckDBNull(rScalarValue("Lcns"), enumObjectType.StrType)
        End While
        ' The reader is closed before the same command object is reused for the UPDATE on the same
        ' connection.
        rScalarValue.Close()
        TakeN = TakeN - 1
        SqlRead = "UPDATE License SET Lcns=" & CStr(TakeN) & _
                                                      " WHERE Id=" & CStr(Id4Read)
        cmd.CommandText = SqlRead
        cmd.ExecuteNonQuery()
        connection.Close()
        Return TakeN
    End Function

    ''' <summary>
    ''' Returns num of Recs... Updates tbl StWghtFoods
    ''' </summary>
    Public Function Wrt_StWghtFoods() As Integer

        Dim NofRecs As Integer

        Dim Fname2Lst As String
        Dim FId, FGrpId As Integer
        Dim EngName, RusName As String
        Dim StWeight As Integer
        Dim j As Integer
        Dim connection As New SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLiteCommand
        Dim rScalarValue As SQLiteDataReader
        Dim SqlRead, SqlTxt As String
        Dim cmd2delStwghtFoods As New SQLiteCommand

        ' Any error jumps to ErrH, which shows the message and closes the connection. The function
        ' then returns 0 because no Return runs on that path.
        On Error GoTo ErrH

        NofRecs = 0

        ' The table is emptied before it is refilled. The delete and inserts are separate
        ' statements, so rows written before an error remain.
        SqlTxt = "DELETE FROM StWghtFoods"
        connection.Open()
        cmd2delStwghtFoods.CommandText = SqlTxt
        cmd2delStwghtFoods.Connection = connection
        cmd2delStwghtFoods.ExecuteNonQuery()

        SqlRead = "SELECT * FROM Foods" & _
                         " WHERE FoodId" & " <> 0"
        cmd.CommandText = SqlRead
        cmd.Connection = connection
        ' The insert command shares the connection while the Foods reader is still open on it.
        cmd2delStwghtFoods.Connection = connection

        rScalarValue = cmd.ExecuteReader
        While rScalarValue.Read()

            FGrpId = CheckDBNull(rScalarValue("GrpId"), enumObjectType.StrType)
            FId = CheckDBNull(rScalarValue("FoodId"), enumObjectType.StrType)
            StWeight = CheckDBNull(rScalarValue("StWeight"), enumObjectType.StrType)
            Fname2Lst = CheckDBNull(rScalarValue("GrkName"), enumObjectType.StrType)
            EngName = CheckDBNull(rScalarValue("EngName"), enumObjectType.StrType)
            RusName = CheckDBNull(rScalarValue("RussName"), enumObjectType.StrType)

            ' Each food is written StWeight times. A food with StWeight 3 gives three identical
            ' rows, and 0 or less gives none, so NofRecs is the sum of StWeight over all foods
            ' with FoodId other than 0.
            For j = 1 To StWeight
                SqlTxt = "INSERT INTO StWghtFoods (GrpId, FoodId, StWeight, GrkName, EngName, RussName) "
                SqlTxt = SqlTxt & " VALUES (@GrpId, @FoodId, @StWeight, @GrkName, @EngName, @RussName)"
                cmd2delStwghtFoods.CommandText = SqlTxt
                ' Parameters are cleared on each pass so every insert carries exactly the six
                ' current values.
                cmd2delStwghtFoods.Parameters.Clear()
                cmd2delStwghtFoods.Parameters.AddWithValue("@GrpId", FGrpId)
                cmd2delStwghtFoods.Parameters.AddWithValue("@FoodId", FId)
                cmd2delStwghtFoods.Parameters.AddWithValue("@StWeight", StWeight)
                cmd2delStwghtFoods.Parameters.AddWithValue("@GrkName", Fname2Lst)
                cmd2delStwghtFoods.Parameters.AddWithValue("@EngName", EngName)
                cmd2delStwghtFoods.Parameters.AddWithValue("@RussName", RusName)
                cmd2delStwghtFoods.ExecuteNonQuery()

                'Counts the rows written ...
                NofRecs += 1

            Next
        End While
        ' The total row count is shown in TxtCnt before being returned.
        TxtCnt.Text = CStr(NofRecs)

        rScalarValue.Close()
        connection.Close()
        Return NofRecs

ErrH:
        MsgBox("Error: " & Err.Description)
        connection.Close()

    End Function

End Class
