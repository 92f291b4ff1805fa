Imports System.IO

''' <summary>Jobs 12 to 15: language, help, exit and the clock of the main window.</summary>
Public Class WindowTests
    ''' <summary>
    ''' Tests read this log by line count: each takes the count before an action and then looks only
    ''' at the lines written after it.
    ''' </summary>
    Private ReadOnly DeviceLog As String = Environment.GetEnvironmentVariable("LANROTO_STUBS_DIR") & "/device.log"

    <Fact>
    Public Sub ExitAsksThenSwitchesTheDevicesLightsAndToneOffAndCloses()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                ' Answering No must leave the window open; the same window is then closed with
                ' Yes.
                Answer = DialogResult.No
                Main.BtnExit.PerformClick()
                Assert.True(Main.Visible)
                Answer = DialogResult.Yes
                ' Counted just before the closing click, so commands logged during start and after
                ' the first click are skipped.
                Dim Before As Integer = File.ReadAllLines(DeviceLog).Length
                Main.BtnExit.PerformClick()
                Assert.True(Main.IsDisposed)
                ' Shown must hold the D_End text twice, one for each of the two clicks, whatever
                ' the answer was.
                Assert.Equal({Text("D_End"), Text("D_End")}, Shown)
                ' The device stand-in logs the last command a moment after the window has closed.
                Until(Function() File.ReadAllLines(DeviceLog).Skip(Before).Any(Function(Line) Line.StartsWith("< YPin off")), 10)
                Dim Talk As String = String.Join(vbLf, File.ReadAllLines(DeviceLog).Skip(Before))
                ' Each command's last position in the talk after closing; a missing command gives
                ' -1.
                Dim Order As Integer() = {"TPin off", "GPin off", "RPin off", "YPin off"}.Select(Function(Command) Talk.LastIndexOf("< " & Command)).ToArray()
                ' Order(0) must be found and every position must be greater than the one before,
                ' so all four commands must appear in the listed order. For example, positions 5,
                ' 20, 31, 47 pass, but 5, 31, 20, 47 fail. The talk is the failure message.
                Assert.True(Order(0) >= 0 AndAlso Order.Zip(Order.Skip(1), Function(First, Second) First < Second).All(Function(InOrder) InOrder), Talk)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheClockShowsDateAndTimeAndHidesRegistrationAfterTheFirstMinute()
        OnWindowThread(
            Sub()
                Registered(10)
                ' Keeps the run out of the last two minutes of the hour before the window starts.
                Until(Function() Now.Minute < 58, 130)
                Dim Main As FrmRentador = StartMain()
                ' Polled because the seconds move on: the label must read the long date, two
                ' spaces, then the long time.
                Until(Function() Main.LblDT.Text = Now.ToLongDateString() & "  " & Now.ToLongTimeString(), 5)
                Until(Function() Not Main.BtnRegisterMe.Visible, 80)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpShowsNothingElseWithOrWithoutTheLanguagesFile()
        Dim HelpFile As String = Folder & "/Rentador_GR.chm"
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                ' The first click is made without the help file and the second with an empty one.
                Main.BtnHelp.PerformClick()
                File.WriteAllText(HelpFile, "")
                Try
                    Main.BtnHelp.PerformClick()
                Finally
                    ' The help file is deleted even if the click throws, so other tests never find
                    ' it.
                    File.Delete(HelpFile)
                End Try
                ' Neither click may show anything through Shown or close the window.
                Assert.Empty(Shown)
                Assert.True(Main.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub FoodNamesComeFromTheColumnOfTheSavedLanguage()
        Dim Names As New List(Of String)
        OnWindowThread(
            Sub()
                Registered(10)
                ' Set before StartMain so the window starts with this language, which must select
                ' index 1 of CmbCulture.
                Global.LanroTo.My.MySettings.Default.LastVal = "en-GB"
                Dim Main As FrmRentador = StartMain()
                Assert.Equal(1, Main.CmbCulture.SelectedIndex)
                ' The dialog handler is registered before the click that opens FrmPerson; it
                ' copies the food list and closes the dialog.
                OnDialog("FrmPerson",
                    Sub(Dialog)
                        Names.AddRange(CType(Dialog, FrmPerson).LstFoods.Items.Cast(Of Object).Select(Function(Item) Item.ToString()))
                        Dialog.Close()
                    End Sub)
                Main.BtnPrsnData.PerformClick()
            End Sub)
        ' Checked after the window thread ends. The list must equal the EngName of every food with
        ' FoodId above 0, in current-culture order.
        Assert.Equal(Query("SELECT EngName FROM Foods WHERE FoodId > 0").OrderBy(Function(Name) Name, StringComparer.CurrentCulture), Names)
    End Sub

    ''' <summary>Runs xdotool (the user's mouse) and returns what it printed.</summary>
    Private Shared Function XDo(ByVal arguments As String) As String
        ' timeout ends xdotool after 60 seconds, so a --sync search that never matches cannot hang
        ' the test.
        Return Output("timeout", "60 xdotool " & arguments)
    End Function

    Private Shared Function Output(ByVal command As String, ByVal arguments As String) As String
        Dim Tool As New ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Started As Process = Process.Start(Tool)
            ' Output is read to the end before waiting, so a full pipe cannot leave the tool and
            ' the test waiting on each other.
            Dim Printed As String = Started.StandardOutput.ReadToEnd()
            Started.WaitForExit()
            Return Printed.Trim()
        End Using
    End Function

    <Fact>
    Public Sub ChoosingALanguageSavesItAndRestartsTheProgram()
        Registered(10)
        ' A new HOME for each run, so the program's user.config is written under it and is the
        ' only one found later.
        Dim Home As String = Path.Combine(Path.GetTempPath(), "lanroto-language-" & Now.Ticks)
        Directory.CreateDirectory(Home)
        Dim Program As New ProcessStartInfo("mono", "LanroTo.exe") With {.WorkingDirectory = Folder, .UseShellExecute = False}
        Program.EnvironmentVariables("HOME") = Home
        Dim LicenceReads = Function() File.ReadAllLines(DeviceLog).Count(Function(Line) Line.StartsWith("< MyLS04"))
        Dim Before As Integer = LicenceReads()
        Dim First As Process = Process.Start(Program)
        ' pgrep -f lists every process whose command line holds LanroTo.exe, so a restarted copy
        ' is found too.
        Dim Programs = Function() Array.ConvertAll(Output("pgrep", "-f LanroTo.exe").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries), Function(Id) Process.GetProcessById(CInt(Id)))
        Try
            ' The window takes clicks once its start has read the licences.
            Until(Function() LicenceReads() > Before, 60)
            Threading.Thread.Sleep(1000)
            Dim Window As String = XDo("search --sync --onlyvisible --pid " & First.Id & " --name ""^RENTADOR ML jalrolia""").Split(CChar(vbLf)).First()
            ' The language box (GrpBxOrganon at 672, 6; CmbCulture at 96, 407 in it), then English in its list.
            XDo("mousemove --window " & Window & " 865 423 click 1 sleep 1 mousemove --window " & Window & " 865 460 click 1")
            Dim Box As String = XDo("search --sync --onlyvisible --pid " & First.Id & " --name ""^" & Text("D_caption0001") & "$""").Split(CChar(vbLf)).First()
            Dim Size As String() = XDo("getwindowgeometry --shell " & Box).Split(CChar(vbLf))
            ' With --shell output such as "WIDTH=400", Substring(6) leaves 400.
            Dim Width As Integer = CInt(Size.First(Function(Line) Line.StartsWith("WIDTH=")).Substring(6))
            Dim Height As Integer = CInt(Size.First(Function(Line) Line.StartsWith("HEIGHT=")).Substring(7))
            ' Clicks the middle of the box, 21 pixels above its bottom; a 400 by 150 box is
            ' clicked at 200, 129.
            XDo("mousemove --window " & Box & " " & (Width \ 2) & " " & (Height - 21) & " click 1")
            Assert.True(First.WaitForExit(30000))
            ' A second process with another id shows that the program started again.
            Until(Function() Programs().Any(Function(Running) Running.Id <> First.Id), 30)
            ' Single fails unless exactly one user.config was written under the new HOME.
            Dim Saved As String = File.ReadAllText(Directory.GetFiles(Home, "user.config", SearchOption.AllDirectories).Single())
            Assert.Contains("<value>en-GB</value>", Saved)
        Finally
            For Each Running As Process In Programs()
                Running.Kill()
            Next
            ' Waits until no copy is left running, so later tests start without one.
            Until(Function() Programs().Length = 0, 30)
        End Try
    End Sub
End Class
