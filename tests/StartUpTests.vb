Imports System.IO

''' <summary>Job 1, start-up and device connect, with its licence levels and checked mistakes.</summary>
Public Class StartUpTests

    <Fact>
    Public Sub StartConnectsToTheDeviceAndShowsItsSerialAndLicences()
        OnWindowThread(
            Sub()
                ' The three licences written here reappear as "3" in TxtLicense and select the
                ' single start message expected below.
                Dim Serial As String = Registered(3)
                Dim Main As FrmRentador = StartMain()
                Assert.StartsWith("RENTADOR ML jalrolia ", Main.Text)
                ' The status labels keep a leading ": " before their value.
                Assert.Equal(": Connected", Main.LblStat.Text)
                Assert.Equal(": JALROLIA", Main.LblName.Text)
                Assert.Equal(Serial, Main.TxtSNum.Text)
                Assert.Equal("3", Main.TxtLicense.Text)
                Assert.Equal({Text("D_Load_0005")}, Shown)
                Assert.True(Main.BtnStart.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub WithNoLicencesTheMainFunctionsAreOff()
        OnWindowThread(
            Sub()
                ' With 0 licences, the start shows a different single message and disables both
                ' BtnStart and BtnPrsnData.
                Registered(0)
                Dim Main As FrmRentador = StartMain()
                Assert.Equal({Text("D_Load_0004")}, Shown)
                Assert.False(Main.BtnStart.Enabled)
                Assert.False(Main.BtnPrsnData.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub WithoutAnAnsweringPortTheProgramStops()
        OnWindowThread(
            Sub()
                ' Moving the port's device node away leaves nothing to open. The Finally puts it
                ' back so that later tests find the port again.
                File.Move(Port, "/dev/jalrolia.away")
                Try
                    Dim Main As FrmRentador = StartMain()
                    Assert.Equal({Text("FPort_0001")}, Shown)
                    Assert.Equal(": NOT Connected", Main.LblStat.Text)
                Finally
                    File.Move("/dev/jalrolia.away", Port)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub APortThatAnswersButNeverTellsItsNameIsNoJalrolia()
        Dim Script As String = Folder & "/silent-port.sh"
        ' The script discards the first 7 bytes it receives and answers with one line. After that
        ' it reads and discards all further input without ever replying.
        File.WriteAllText(Script, "head -c 7 >/dev/null" & vbLf & "echo 'YELLOW -> Online'" & vbLf & "exec cat >/dev/null" & vbLf)
        ' OnPort wraps OnWindowThread, so the replaced port is in place before the program starts.
        ' The usual port is restored only after the window thread has ended.
        OnPort("sh " & Script,
            Sub()
                OnWindowThread(
                    Sub()
                        Dim Main As FrmRentador = StartMain()
                        Assert.Equal({Text("D_Load_0001")}, Shown)
                        Assert.Equal(": UnNown", Main.LblType.Text)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub WithoutFoodsDb3TheProgramStops()
        Dim Path As String = Folder & "/Foods.db3"
        OnWindowThread(
            Sub()
                Registered(5)
                ' Foods.db3 is moved aside only after Registered has run, because Registered
                ' writes to that file through Query.
                File.Move(Path, Path & ".away")
                Try
                    StartMain()
                Finally
                    File.Move(Path & ".away", Path)
                End Try
                ' The check comes after the Finally, so the file is back even if it fails. The
                ' expected text joins two message parts around the program's folder and a
                ' backslash path.
                Assert.Equal({Text("TestDBFl_0001a") & Application.StartupPath & "\Foods.db3" & Text("TestDBFl_0001b")}, Shown)
            End Sub)
        ' In this second run the file is present but AppTbl has been renamed, which gives a
        ' different single message. The Finally renames the table back.
        OnWindowThread(
            Sub()
                Query("ALTER TABLE AppTbl RENAME TO AppTblAway")
                Try
                    StartMain()
                Finally
                    Query("ALTER TABLE AppTblAway RENAME TO AppTbl")
                End Try
                Assert.Equal({Text("TestDBFl_0002")}, Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub ApplicationCfgMustGiveWebSiteAndPreFix()
        Dim Path As String = Folder & "/Application.cfg"
        ' The original text is kept so that the Finally can rewrite the file after it has been
        ' edited and then deleted.
        Dim Config As String = File.ReadAllText(Path)
        OnWindowThread(
            Sub()
                ' A form that is created but never shown lets ReadConfigFile run on its own,
                ' without the start-up steps.
                Dim Main As New FrmRentador
                Main.ReadConfigFile()
                Assert.Empty(Shown)
                Assert.Equal("http://127.0.0.1:8041", [Global].W_WebSite)
                Assert.Equal("hzeysi", [Global].W_PreFix)
                Try
                    File.WriteAllText(Path, "WebSite=http://127.0.0.1:8041" & vbLf & vbLf & "PreFix=hzeysi" & vbLf)
                    Main.ReadConfigFile()
                    File.Delete(Path)
                    Main.ReadConfigFile()
                Finally
                    File.WriteAllText(Path, Config)
                End Try
                ' The first expected message comes from the file with a blank line between the two
                ' entries, the second from the deleted file. The valid first read added none.
                Assert.Equal({Text("TestDBFl_0001a") & " <Application.cfg> " & Text("ReadCon_0001b"),
                              Text("TestDBFl_0001a") & " <Application.cfg> " & Text("TestDBFl_0001b")}, Shown)
            End Sub)
    End Sub
End Class
