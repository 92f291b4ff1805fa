Imports System.Data.SQLite
Imports System.IO
Imports System.Text
Imports System.Management
Imports System.Net.Sockets

Partial Public Class FrmRentador

    Private Delegate Sub UpdateFormDelegate()


    ''' <summary>
    ''' Runs the full test in a fixed order: it clears the lists, disables the buttons, then checks
    ''' the port write, the device's online state, PortError, the license count, the input fields
    ''' and the patch reading, in that order. The first check that fails stops the run, and most of
    ''' them re-enable the buttons. If all pass, it loads the person's data and either refills or
    ''' keeps the discard list.
    ''' </summary>
    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click
        Dim i As Integer

        LstGroups.Items.Clear()
        LstFoods.Items.Clear()
        LstDiscard.Items.Clear()
        TxtDscrdCnt.Text = 0
        Strt_Stop_Tone(Patch.StartTone)

        BtnStart.Enabled = False
        BtnTestPatch.Enabled = False
        BtnSaveTherapy.Enabled = False
        BtnRestoreTherapy.Enabled = False
        BtnPrsnData.Enabled = False
        BtnPrintTherapy.Enabled = False
        BtnRegisterMe.Enabled = False
        BtnLicense.Enabled = False
        BtnClr.Enabled = False
        BtnSlct.Enabled = False
        BtnAdjast.Enabled = False

        ' Exit is disabled as well, so the form cannot be left while the checks and the test steps
        ' run.
        BtnExit.Enabled = False

        ' TestConnected has told the user of a failed write and closed the program.
        If Not TestConnected() Then
            Me.Close()
            Application.Exit()
        Else

            ' OrganON is set to 1 by ReadPort when the device reports "RED -> Online". This branch
            ' and the PortError branch below re-enable the buttons but leave BtnSlct and BtnAdjast
            ' off.
            If (OrganON < 1) Then
                MessageBox.Show(RM.GetString("BtnTestP_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Strt_Stop_Tone(Patch.StopTone)
                BtnStart.Enabled = True
                BtnTestPatch.Enabled = True
                BtnSaveTherapy.Enabled = True
                BtnRestoreTherapy.Enabled = True
                BtnPrsnData.Enabled = True
                BtnPrintTherapy.Enabled = True
                BtnRegisterMe.Enabled = True
                BtnLicense.Enabled = True
                BtnClr.Enabled = True

                BtnExit.Enabled = True
                Exit Sub
            End If
            If PortError > 0 Then
                Strt_Stop_Tone(Patch.StopTone)
                MessageBox.Show(RM.GetString("FPort_0002"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                BtnStart.Enabled = True
                BtnTestPatch.Enabled = True
                BtnSaveTherapy.Enabled = True
                BtnRestoreTherapy.Enabled = True
                BtnPrsnData.Enabled = True
                BtnPrintTherapy.Enabled = True
                BtnRegisterMe.Enabled = True
                BtnLicense.Enabled = True
                BtnClr.Enabled = True

                BtnExit.Enabled = True
                Exit Sub
            End If
            ' Reading of License
            NofLcns = Rd_Jalrolia_License()
            ' The count is shown whatever its value, including zero or a negative result.
            TxtLicense.Text = NofLcns.ToString
            ' With no license left, only BtnLicense is re-enabled. The other buttons disabled
            ' above stay off until Enable_app or another handler turns them on.
            If NofLcns <= 0 Then
                Enable_app(False)
                Strt_Stop_Tone(Patch.StopTone)
                MessageBox.Show(RM.GetString("D_Load_0004"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                BtnLicense.Enabled = True
                Exit Sub
            Else
                ' From 1 to 4 licenses the user is warned and the run goes on. For example, 3
                ' shows the warning, while 5 does not.
                If NofLcns < 5 Then
                    MessageBox.Show(RM.GetString("D_Load_0005"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                LstDiscard.Items.Clear()
                '---------------------input fields have no valid data............

                i = ChkInputFields()
                ' Any positive result from ChkInputFields stops the run. Zero lets it go on and
                ' shows the patch label.
                If i > 0 Then
                    Strt_Stop_Tone(Patch.StopTone)

                    MessageBox.Show(RM.GetString("BtnStart_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    BtnStart.Enabled = True
                    BtnTestPatch.Enabled = True
                    BtnSaveTherapy.Enabled = True
                    BtnRestoreTherapy.Enabled = True
                    BtnPrsnData.Enabled = True
                    BtnPrintTherapy.Enabled = True
                    BtnRegisterMe.Enabled = True
                    BtnLicense.Enabled = True
                    BtnClr.Enabled = True

                    BtnExit.Enabled = True
                    LblPatch.Visible = False
                    Exit Sub
                Else
                    LblPatch.Visible = True
                End If

                ' i is reused for the patch reading. A value below Patch_Val stops the run with an
                ' error, and equal or higher goes on.
                i = Rd_PatchVal()
                If i < Patch_Val Then
                    LblPatch.Text = RM.GetString("BtnStart_0004")
                    LblPatch.ForeColor = Color.Red
                    Strt_Stop_Tone(Patch.StopTone)
                    MessageBox.Show(RM.GetString("BtnStart_0002"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    BtnStart.Enabled = True
                    BtnTestPatch.Enabled = True

                    LblPatch.Visible = False

                    BtnSaveTherapy.Enabled = True
                    BtnRestoreTherapy.Enabled = True
                    BtnPrsnData.Enabled = True
                    BtnPrintTherapy.Enabled = True
                    BtnRegisterMe.Enabled = True
                    BtnLicense.Enabled = True
                    BtnClr.Enabled = True

                    BtnExit.Enabled = True
                    Exit Sub
                Else
                    LblPatch.Text = RM.GetString("BtnStart_0003")
                    LblPatch.ForeColor = Color.DarkGreen
                    ' PCnt is cleared here so that a positive value after the test steps can be
                    ' checked at the end of this branch.
                    PCnt = 0

                    '  Start Test Operations
                    Me.Cursor = Cursors.WaitCursor

                    LblWait.Visible = True
                    PrgrsBar.Visible = True
                    PrgrsBar.Minimum = 0
                    PrgrsBar.Value = 0
                    PrgrsBar.Style = ProgressBarStyle.Continuous

                    ' i now holds the result of Load_Therapeutics, which is compared with the
                    ' TestPatch values below.
                    i = Load_Therapeutics(W_PersonId)

                    BtnExit.Enabled = False

                    ' On Renewal the discard list is refilled, and the data is updated and BtnSlct
                    ' and BtnAdjast enabled only when Fill_DiscardList returns more than 0. On
                    ' Completion the data is updated without refilling. Any other result takes
                    ' neither branch, so BtnSlct and BtnAdjast stay disabled.
                    If i = TestPatch.Renewal Then
                        If Fill_DiscardList() > 0 Then
                            UpDateTherapeutics(W_PersonId)

                            BtnSlct.Enabled = True
                            BtnAdjast.Enabled = True
                            BtnExit.Enabled = True
                        End If
                        Strt_Stop_Tone(Patch.StopTone)

                    ElseIf i = TestPatch.Completion Then
                        UpDateTherapeutics(W_PersonId)
                        BtnSlct.Enabled = True
                        BtnAdjast.Enabled = True

                        Strt_Stop_Tone(Patch.StopTone)
                        BtnExit.Enabled = True
                    End If

                    ' A positive PCnt throws away whatever the steps above put in the three lists
                    ' and reports an error.
                    If PCnt > 0 Then
                        LstGroups.Items.Clear()
                        LstFoods.Items.Clear()
                        LstDiscard.Items.Clear()
                        TxtDscrdCnt.Text = 0
                        MessageBox.Show(RM.GetString("BtnTestDB_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    '****************** End of Test Operations

                    Me.Cursor = Cursors.Arrow

                    LblWait.Visible = False
                    PrgrsBar.Visible = False
                    ' On the Renewal and Completion paths the stop tone has already been played
                    ' once, and this call plays it again.
                    Strt_Stop_Tone(Patch.StopTone)

                    ' BtnSlct and BtnAdjast are not in this list, so they keep the state the
                    ' branches above gave them.
                    BtnStart.Enabled = True
                    BtnTestPatch.Enabled = True
                    BtnSaveTherapy.Enabled = True
                    BtnRestoreTherapy.Enabled = True
                    BtnPrsnData.Enabled = True
                    BtnPrintTherapy.Enabled = True
                    BtnRegisterMe.Enabled = True
                    BtnLicense.Enabled = True
                    BtnClr.Enabled = True

                    LblPatch.Visible = False

                    BtnExit.Enabled = True
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Requests more licenses with a query string built from the device id and the app name. An
    ''' "ERROR" reply only warns the user. Otherwise the reply is read as a number, and a positive
    ''' number is added to the stored count and the app is enabled.
    ''' </summary>
    Private Sub BtnLicense_Click(sender As Object, e As EventArgs) Handles BtnLicense.Click
        Dim pstr, Responce As String
        Dim res As Integer
        BtnLicense.Enabled = False
        ' Set before AskLicense is called, so it is in place during that call.
        Action = "ReqstLicense"
        ' Each pair is written as "&name=value", so the string begins with "&".
        pstr = "&PcSn=" + Get_OrganonId()
        pstr = pstr + "&AppName=" + Get_AppName()

        Responce = AskLicense(pstr)

        If Responce = "ERROR" Then
            MessageBox.Show(RM.GetString("D_BtnLicense_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else

            res = CInt(Responce)
            If res > 0 Then
                ' res is replaced by what Add_Jalrolia_License returns, and that is what
                ' TxtLicense shows. The message shows the reply itself. For example, a reply of
                ' "10" shows 10 in the message.
                res = Add_Jalrolia_License(res)
                MessageBox.Show(RM.GetString("D_BtnLicense_0002a") & Responce & RM.GetString("D_BtnLicense_0002b"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                TxtLicense.Text = res.ToString

                Enable_app(True)
            Else
                MessageBox.Show(RM.GetString("D_BtnLicense_0003"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' When no licenses are granted, the stored count alone decides whether the app
                ' stays enabled.
                If Rd_Jalrolia_License() > 0 Then
                    Enable_app(True)
                Else
                    Enable_app(False)
                End If
            End If
        End If

        BtnLicense.Enabled = True
    End Sub

    Private Sub BtnRegisterMe_Click(sender As Object, e As EventArgs) Handles BtnRegisterMe.Click

        ' Opened modally with this form as owner. cur keeps the reference after the dialog closes.
        cur = New frmMarkZeus
        cur.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sends the discard list to the device through Produce_IAMA while the green pin is on. The
    ''' OrganON and PortError guards must pass first. Produce_IAMA blocks this handler for several
    ''' seconds per entry while it pumps messages, so nearly every button is disabled for that time.
    ''' </summary>
    Private Sub BtnAdjast_Click(sender As Object, e As EventArgs) Handles BtnAdjast.Click
        If OrganON < 1 Then
            MessageBox.Show(RM.GetString("BtnTestP_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnStart.Enabled = True
            BtnTestPatch.Enabled = True
            BtnSaveTherapy.Enabled = True
            BtnRestoreTherapy.Enabled = True
            BtnPrsnData.Enabled = True
            BtnPrintTherapy.Enabled = True
            BtnRegisterMe.Enabled = True
            BtnLicense.Enabled = True
            BtnClr.Enabled = True

            ' The guard branches turn BtnAdjast back on so the user can retry after the device is
            ' fixed.
            BtnAdjast.Enabled = True
            Exit Sub
        End If
        If PortError > 0 Then
            MessageBox.Show(RM.GetString("FPort_0002"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnStart.Enabled = True
            BtnTestPatch.Enabled = True
            BtnSaveTherapy.Enabled = True
            BtnRestoreTherapy.Enabled = True
            BtnPrsnData.Enabled = True
            BtnPrintTherapy.Enabled = True
            BtnRegisterMe.Enabled = True
            BtnLicense.Enabled = True
            BtnClr.Enabled = True

            BtnAdjast.Enabled = True
            Exit Sub
        End If

        BtnStart.Enabled = False
        BtnSlct.Enabled = False
        BtnAdjast.Enabled = False
        BtnClr.Enabled = False
        BtnRestoreTherapy.Enabled = False
        BtnSaveTherapy.Enabled = False
        BtnPrintTherapy.Enabled = False

        BtnTestPatch.Enabled = False
        BtnStopTest.Enabled = False
        BtnExit.Enabled = False

        Strt_Stop_Tone(Patch.StartTone)
        LblPatch.Text = RM.GetString("BtnAdjust_0001")
        LblPatch.ForeColor = Color.Green
        LblPatch.Visible = True

        ' Green is switched on before the list run and off after it, so it stays lit for the whole
        ' of Produce_IAMA.
        WritePort("GPin on")
        Produce_IAMA()

        Strt_Stop_Tone(Patch.StopTone)
        WritePort("GPin off")

        LblPatch.Text = ""
        LblPatch.Visible = False


        BtnStart.Enabled = True
        BtnSlct.Enabled = True
        BtnAdjast.Enabled = True
        BtnClr.Enabled = True
        BtnRestoreTherapy.Enabled = True
        BtnSaveTherapy.Enabled = True
        BtnPrintTherapy.Enabled = True
        BtnTestPatch.Enabled = True
        ' BtnStopTest is enabled here too, although this handler never starts the patch-test loop.
        BtnStopTest.Enabled = True
        BtnExit.Enabled = True

    End Sub

    Private Sub BtnHelp_Click(sender As Object, e As EventArgs) Handles BtnHelp.Click
        Dim sfile1, Fname1 As String
        sfile1 = ""
        Fname1 = ""
        ' Lang 1, 2 and 3 choose the Greek, English and Russian help files. For any other value no
        ' case sets a path, so the existence check below fails and no help is shown.
        Select Case Lang
            Case 1
                sfile1 = Application.StartupPath & "\Rentador_GR.chm"
                Fname1 = "Rentador_GR.chm"
            Case 2
                sfile1 = Application.StartupPath & "\Rentador_EN.chm"
                Fname1 = "Rentador_EN.chm"
            Case 3
                sfile1 = Application.StartupPath & "\Rentador_RU.chm"
                Fname1 = "Rentador_RU.chm"
                ' Only the Russian choice falls back to the English file when its own file is
                ' missing.
                If IO.File.Exists(sfile1) = True Then
                Else
                    sfile1 = Application.StartupPath & "\Rentador_EN.chm"
                    Fname1 = "Rentador_EN.chm"
                End If
        End Select
        If IO.File.Exists(sfile1) = True Then
            ' The existence check uses the full path under StartupPath, but ShowHelp is given only
            ' the file name.
            Help.ShowHelp(Me, Fname1, HelpNavigator.TableOfContents)
        Else
        End If
    End Sub

    Private Sub BtnRestoreTherapy_Click(sender As Object, e As EventArgs) Handles BtnRestoreTherapy.Click
        LstDiscard.Items.Clear()
        TxtDscrdCnt.Text = ""
        ' Both names must be set. With Or both checks are evaluated, which is harmless here
        ' because neither has side effects.
        If String.IsNullOrEmpty(W_FName) Or String.IsNullOrEmpty(W_LName) Then
            MessageBox.Show(RM.GetString("F_Load_03"), "RENTADOR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' After a successful read, Adjust is enabled and Start is disabled, so the restored list
        ' is used without a new test run.
        If ReadTherapy("") Then
            BtnAdjast.Enabled = True
            BtnStart.Enabled = False
        End If

    End Sub
End Class
