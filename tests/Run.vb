Imports System.Data.SQLite
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own windows in this process as the program joins them, against the
''' stand-ins that stubs/start provides. Message boxes are answered and their texts kept; other
''' dialogs are handed to the test's own steps.
''' </summary>
Public Module Run
    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Public ReadOnly Shown As New List(Of String)
    ''' <summary>How message boxes are answered: Yes also stands for OK.</summary>
    Public Answer As DialogResult = DialogResult.Yes
    Private ReadOnly Steps As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    Private StepFailure As Exception
    Private ReadOnly Messages As New Resources.ResourceManager("LanroTo.resources", GetType(FrmRentador).Assembly)

    Private Current As FrmRentador
    Public Const Port As String = "/dev/ttyUSB0"
    Public ReadOnly Folder As String = Application.StartupPath

    ''' <summary>The program's message text of a key.</summary>
    Public Function Text(ByVal key As String) As String
        Return Messages.GetString(key)
    End Function

    ''' <summary>The next dialog of this type (class name) is handed to these steps.</summary>
    Public Sub OnDialog(ByVal typeName As String, ByVal dialogSteps As Action(Of Form))
        Steps(typeName) = dialogSteps
    End Sub

    ''' <summary>
    ''' Runs a test on a thread of its own, as the program's single window thread, with a timer
    ''' that answers the dialogs as they open; the main window and its port are closed after.
    ''' </summary>
    Public Sub OnWindowThread(ByVal body As Action)
        Dim Failure As Exception = Nothing
        Dim Worker As New Thread(
            Sub()
                Shown.Clear()
                Handled.Clear()
                StepFailure = Nothing
                Answer = DialogResult.Yes
                ' The runner's configuration lacks the program's settings section: the language
                ' is set here as the program's App.config gives it.
                Global.LanroTo.My.MySettings.Default.LastVal = "el-GR"
                ' The person as at a start of the program: none.
                [Global].W_PersonId = 0 : [Global].W_LName = "" : [Global].W_FName = ""
                [Global].W_Hght = "160" : [Global].W_Weight = "70" : [Global].W_Sex = 1
                [Global].W_Modalities.Items.Clear()
                Dim Watch As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler Watch.Tick, AddressOf Answer_Dialogs
                Watch.Start()
                Try
                    body()
                Catch ex As Exception
                    Failure = ex
                Finally
                    If StepFailure IsNot Nothing Then Failure = StepFailure
                    Watch.Stop()
                    Steps.Clear()
                    CloseMain()
                    ' The program leaves its dialogs undisposed; Mono's finalizers would fail on them at exit.
                    For Each Dialog As Form In Handled
                        If Not Dialog.IsDisposed Then Dialog.Dispose()
                    Next
                End Try
            End Sub)
        Worker.SetApartmentState(ApartmentState.STA)
        Worker.IsBackground = True
        Worker.Start()
        If Not Worker.Join(TimeSpan.FromMinutes(10)) Then Throw New TimeoutException("Still running after 10 minutes: " & String.Join(vbLf, Shown))
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message & vbLf & String.Join(vbLf, Shown), Failure)
    End Sub

    Private Sub Answer_Dialogs(sender As Object, e As EventArgs)
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Handled.Contains(Open) OrElse Not Open.Visible Then Continue For
            Dim Name As String = Open.GetType().Name
            If Name = "MessageBoxForm" Then
                Handled.Add(Open)
                Shown.Add(CStr(Open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Open)))
                Open.DialogResult = Answer
            ElseIf Steps.ContainsKey(Name) Then
                Handled.Add(Open)
                Dim DialogSteps As Action(Of Form) = Steps(Name)
                Steps.Remove(Name)
                ' Posted, so that the timer answers the message boxes that the steps bring up.
                Open.BeginInvoke(
                    Sub()
                        Try
                            DialogSteps(Open)
                        Catch ex As Exception
                            StepFailure = ex
                            Open.Close()
                        End Try
                    End Sub)
            End If
        Next
    End Sub

    ''' <summary>Starts the main window as the program does: its default instance, shown.</summary>
    Public Function StartMain() As FrmRentador
        Current = Global.LanroTo.My.MyProject.Forms.FrmRentador
        Current.Show()
        Return Current
    End Function

    ''' <summary>Closes the main window of this thread and the port it holds.</summary>
    Public Sub CloseMain()
        If Current Is Nothing Then Return
        CType(GetType(FrmRentador).GetField("mySPort", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Current), SerialPort).Close()
        If Not Current.IsDisposed Then Current.Dispose()
        Current = Nothing
    End Sub

    ''' <summary>Pumps the window's events until the condition holds, failing after a time.</summary>
    Public Sub Until(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim Limit As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > Limit Then Throw New TimeoutException("Condition not met in " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Sends a command to the device stand-in through the port and returns its reply.</summary>
    Public Function Device(ByVal command As String) As String
        Dim Link As New SerialPort With {.PortName = Port}
        Link.Open()
        Try
            Link.Write(command)
            Return Link.ReadLine()
        Finally
            Link.Close()
        End Try
    End Function

    ''' <summary>Runs SQL on the program's Foods.db3 and returns the first column of each row.</summary>
    Public Function Query(ByVal sql As String, ParamArray values() As Object) As List(Of String)
        Dim Rows As New List(Of String)
        Using Connection As New SQLiteConnection("Data Source=" & Folder & "/Foods.db3;Password=DB_PASSWORD_PLACEHOLDER")
            Connection.Open()
            Using Command As New SQLiteCommand(sql, Connection)
                For Index As Integer = 0 To values.Length - 1
                    Command.Parameters.AddWithValue("@p" & Index, values(Index))
                Next
                Using Reader As SQLiteDataReader = Command.ExecuteReader()
                    While Reader.Read()
                        If Reader.FieldCount > 0 Then Rows.Add(Convert.ToString(Reader(0)))
                    End While
                End Using
            End Using
        End Using
        Return Rows
    End Function

    ''' <summary>
    ''' Runs the body with another device stand-in on the port, whose contact value is given, and
    ''' puts the shared one back after. Returns what the device logged.
    ''' </summary>
    Public Function WithDevice(ByVal patch As Integer, ByVal body As Action) As String
        Return OnPort("mono " & IO.Path.GetFullPath(Folder & "/../../../../stubs/Device/bin/Release/net48/Device.exe") & " --patch " & patch, body)
    End Function

    ''' <summary>
    ''' Runs the body with this command on the other end of the port instead of the shared device
    ''' stand-in, and puts that one back after. Returns what the command wrote to its errors.
    ''' </summary>
    Public Function OnPort(ByVal command As String, ByVal body As Action) As String
        IO.File.Move(Port, "/dev/jalrolia.away")
        Dim Link As New Process
        Link.StartInfo = New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Port & " EXEC:'" & command & "'")
        Link.StartInfo.UseShellExecute = False
        Link.StartInfo.RedirectStandardError = True
        Try
            Link.Start()
            Until(Function() IO.File.Exists(Port), 30)
            body()
        Finally
            Link.Kill()
            Link.WaitForExit()
            IO.File.Delete(Port)
            IO.File.Move("/dev/jalrolia.away", Port)
        End Try
        Return Link.StandardError.ReadToEnd()
    End Function

    ''' <summary>Types the path into a file dialog and accepts it.</summary>
    Public Sub ChooseFile(ByVal dialog As Form, ByVal path As String)
        Dim All As New List(Of Control)
        Dim Pending As New Queue(Of Control)({dialog})
        While Pending.Count > 0
            For Each Child As Control In Pending.Dequeue().Controls
                All.Add(Child)
                Pending.Enqueue(Child)
            Next
        End While
        All.OfType(Of ComboBox).First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        CType(dialog.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>A user's double click on the control.</summary>
    Public Sub DoubleClick(ByVal target As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Saves a person (in the language shown) and picks it in FrmPerson as a user does; the
    ''' main window then holds the person.
    ''' </summary>
    Public Sub PickPerson(ByVal main As FrmRentador, ByVal lastName As String, Optional ByVal modalities As String = "X  -__",
                          Optional ByVal therapy As String = Nothing, Optional ByVal updated As Date = Nothing)
        Query("DELETE FROM PData WHERE LName=@p0", lastName)
        Query("INSERT INTO PData (LName, FName, Sex, Hght, Weight, YY, Lang, MMidx, DDidx, sxolio, EyeClrIdx, HairClrIdx, DateCrt, DateUpdt, Modalities, Therapy) " &
              "VALUES (@p0, 'ELENI', 0, 165, 60, 1980, @p1, 0, 0, '', 0, 0, @p2, @p2, @p3, @p4)",
              lastName, main.CmbCulture.SelectedIndex + 1, If(updated = Nothing, Today, updated).ToString("yyyy-MM-dd"), modalities, If(therapy, CObj(DBNull.Value)))
        OnDialog("FrmPerson",
            Sub(Dialog)
                Dim Person As FrmPerson = CType(Dialog, FrmPerson)
                Person.TxtSlct.Text = lastName
                Person.RBtn1.Checked = True
                Person.BtnEpilogi.PerformClick()
                Person.BtnExit.PerformClick()
            End Sub)
        main.BtnPrsnData.PerformClick()
    End Sub

    ''' <summary>
    ''' The state after registration with this device, with the licences given written to the
    ''' device through the port. Returns the device's serial number.
    ''' </summary>
    Public Function Registered(ByVal licences As Integer) As String
        Dim Serial As String = Device("MySN")
        Query("UPDATE AppTbl SET app_val=@p0 WHERE app_id='user'", "tester")
        Query("UPDATE AppTbl SET app_val=@p0 WHERE app_id='cpu_id'", Serial)
        Device("WrtLS04 " & licences)
        Return Serial
    End Function
End Module
