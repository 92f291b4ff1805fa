Imports System.IO.Ports

Partial Public Class FrmRentador

    ''' <summary>
    ''' Marks every entry of LstDiscard in two timed passes, driving a progress bar that is sized
    ''' for both passes. First it may insert an entry at index 0 and then always inserts one at
    ''' index 1. The first pass sends one "TPin on" command per entry and waits for Ready2Tnsmt
    ''' before tagging that entry. The second pass only selects each entry for three seconds.
    ''' LblWait and PrgrsBar are shown only while it runs.
    ''' </summary>
    Public Function Produce_IAMA() As Integer
        Dim Red_Val As Integer = 0
        Dim Sentence As String
        Dim DO_10mm As Boolean = False
        Dim FDiscr As String = ""
        ' W_Lang 1, 2 and 3 choose the search word in Greek, English or Russian, matching how Lang
        ' is set from CmbCulture.
        Select Case W_Lang
            Case 1 : FDiscr = "ΓΛΟΥΤΕΝΗ"
            Case 2 : FDiscr = "GLUTEN"
            Case 3 : FDiscr = "ГЛЮТЕН"
        End Select

        Dim CurrentCount As Integer = 0


        LblWait.Visible = True
        PrgrsBar.Visible = True
        PrgrsBar.Minimum = 0
        PrgrsBar.Value = 0
        PrgrsBar.Style = ProgressBarStyle.Continuous

        ' Scans every entry for the search word. One match anywhere is enough to add the extra
        ' entry at index 0.
        For i = 0 To LstDiscard.Items.Count - 1
            Sentence = CStr(LstDiscard.Items(i))
            If Sentence.Contains(FDiscr) Then DO_10mm = True
        Next

        If DO_10mm Then
            Sentence = "NYCTANTHES ARBOR TRISTIS 1ΜΜ"
            Sentence = "********** ***** ******* ***"
            LstDiscard.Items.Insert(0, Sentence)
            WaitSec(2)
        End If

        Sentence = "QUARTZ WITH AJOITE 1MM"
        Sentence = "****** **** ****** ***"
        ' Insert at index 1 needs at least one entry already in the list. The insert at index 0
        ' supplies it when DO_10mm is set; otherwise the list must not be empty.
        LstDiscard.Items.Insert(1, Sentence)
        WaitSec(2)

        ' Set after both inserts so they are counted. Each pass adds one step per entry, so 5
        ' entries give a Maximum of 10 and the bar fills at the end of the second pass.
        PrgrsBar.Maximum = 2 * LstDiscard.Items.Count

        For i = 0 To LstDiscard.Items.Count - 1
            ' Cleared before each command, so the loop below waits for a fresh Ready2Tnsmt for
            ' this write rather than one left over from an earlier write.
            Ready2Tnsmt = False

            ' Steps 100, 200 … 1000 and then wraps. The 11th entry would reach 1100, which is
            ' reset to 100.
            Red_Val = Red_Val + 100
            If Red_Val > 1000 Then Red_Val = 100
            WritePort("TPin on " & Red_Val)
            ' Busy-waits while pumping messages, so the form stays responsive. The loop ends only
            ' when Ready2Tnsmt becomes True.
            While Ready2Tnsmt = False
                Application.DoEvents()
            End While
            Sentence = LstDiscard.Items(i) & "  ***** **"
            ' The entry is removed and re-inserted at the same index, so the tagged text replaces
            ' the old one without changing the order.
            LstDiscard.Items.RemoveAt(i)
            LstDiscard.Items.Insert(i, Sentence)

            LstDiscard.SelectedIndex = i

            CurrentCount = CurrentCount + 1
            ' The guard keeps Value from passing Maximum, which the ProgressBar would reject with
            ' an exception.
            If PrgrsBar.Maximum >= CurrentCount Then PrgrsBar.Value = CurrentCount

            WaitSec(2)
        Next i
        For i = 0 To LstDiscard.Items.Count - 1

            LstDiscard.SelectedIndex = i

            CurrentCount = CurrentCount + 1
            If PrgrsBar.Maximum >= CurrentCount Then PrgrsBar.Value = CurrentCount

            WaitSec(3)
        Next
        'ΤΕΛΟΣ ΡΟΥΤΙΝΑΣ
        LblWait.Visible = False
        PrgrsBar.Visible = False
        Return 0

    End Function
    ''' <summary>
    ''' Saving needs at least one discarded food. After WriteTherapy runs, restore and select are
    ''' disabled.
    ''' </summary>
    Private Sub BtnSaveTherapy_Click(sender As Object, e As EventArgs) Handles BtnSaveTherapy.Click
        If LstDiscard.Items.Count < 1 Then
            MessageBox.Show(RM.GetString("DisList"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            BtnRestoreTherapy.Enabled = False
            WriteTherapy("")
            BtnSlct.Enabled = False
        End If
    End Sub

    Private Sub CmbCulture_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbCulture.SelectedIndexChanged
        ' Combo index 0, 1 and 2 map to Lang 1, 2 and 3. With no selection Lang is 0, no case
        ' matches, and the code still goes on to reapply resources and restart.
        Lang = CmbCulture.SelectedIndex + 1

        Select Case Lang
            Case 1
                ' If the saved culture is already the chosen one, the handler returns early with
                ' no prompt and no restart.
                If My.Settings.LastVal = "el-GR" Then Exit Sub
                MessageBox.Show("Restart Application" & Chr(13) & Chr(10) _
                  & "Επανεκκίνηση της εφαρμογής" & Chr(13) & Chr(10) _
                  & "Перезапустить приложение", RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The choice is saved before the restart so that it survives into the new process.
                My.Settings.LastVal = "el-GR"
                My.Settings.Save()
                Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("el-GR")
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
            Case 2
                If My.Settings.LastVal = "en-GB" Then Exit Sub
                MessageBox.Show("Restart Application" & Chr(13) & Chr(10) _
                  & "Επανεκκίνηση της εφαρμογής" & Chr(13) & Chr(10) _
                  & "Перезапустить приложение", RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                My.Settings.LastVal = "en-GB"
                My.Settings.Save()
                Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-GB")
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Case 3
                If My.Settings.LastVal = "ru-RU" Then Exit Sub
                MessageBox.Show("Restart Application" & Chr(13) & Chr(10) _
                  & "Επανεκκίνηση της εφαρμογής" & Chr(13) & Chr(10) _
                  & "Перезапустить приложение", RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                My.Settings.LastVal = "ru-RU"
                My.Settings.Save()
                Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("ru-RU")
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
        End Select
        Dim appResourceSet As New System.ComponentModel.ComponentResourceManager(Me.GetType())
        Dim Ctrl As Control
        ' Only the form's direct controls are walked. Controls nested inside containers are not
        ' reached by this loop.
        For Each Ctrl In Me.Controls
            appResourceSet.ApplyResources(Ctrl, Ctrl.Name)
        Next

        ' All three pins are switched off and the DataReceived handler is detached before
        ' Application.Restart. This keeps the serial handler from running while the form is torn
        ' down.
        OFF_PinGRY()
        Threading.Thread.Sleep(200)
        Application.DoEvents()
        RemoveHandler mySPort.DataReceived, AddressOf mySPort_DataReceived
        Threading.Thread.Sleep(200)
        Application.DoEvents()

        System.Windows.Forms.Application.Restart()
    End Sub

    Private Sub LstGroups_DoubleClick(sender As Object, e As EventArgs) Handles LstGroups.DoubleClick
        Dim curGr As FoodType
        Dim Total As Integer

        LstFoods.Items.Clear()
        TxtCnt.Text = 0

        curGr = LstGroups.SelectedItem
        ' Count_Group gives a total that includes index 0. The loop below reads items 1 to Total -
        ' 1.
        Total = Count_Group(curGr.GroupId)

        Dim CurFood As FoodType
        ' Foods are read from index 1. Total - 1 is the number listed, so a count of 0 or 1
        ' lists nothing.
        For i = 1 To Total - 1
            CurFood = Rd_Foods(curGr.GroupId, i, Lang)
            LstFoods.Items.Add(CurFood)
        Next
        ' Shows the same number the loop listed. For example, a Total of 5 lists items 1 to 4 and
        ' shows 4.
        TxtCnt.Text = (Total - 1).ToString
    End Sub

    Private Sub LstFoods_DoubleClick(sender As Object, e As EventArgs) Handles LstFoods.DoubleClick
        Dim selFood As FoodType
        Dim iindex As Integer

        ' Both checks show the same message: one for an empty food list, one for a list with no
        ' selection.
        If LstFoods.Items.Count < 1 Then
            MessageBox.Show(RM.GetString("LstFoods_DC_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If LstFoods.SelectedItems.Count() < 1 Then
            MessageBox.Show(RM.GetString("LstFoods_DC_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        selFood = LstFoods.SelectedItem
        ' FindStringExact matches a whole entry, ignoring case. If an entry is this title, the
        ' title is not added again.
        iindex = LstDiscard.FindStringExact(selFood.title)
        If iindex = -1 Then LstDiscard.Items.Add(selFood.title)

        ' The count is refreshed even when the title was already present and nothing was added.
        TxtDscrdCnt.Text = LstDiscard.Items.Count
    End Sub

    Private Sub LstDiscard_DoubleClick(sender As Object, e As EventArgs) Handles LstDiscard.DoubleClick

    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        Dim Total As Integer
        Dim CurFood As FoodType
        Dim CurGr As FoodType

        ' Needs a group list that has items and a selected group, then reloads LstFoods the same
        ' way a double-click on a group does.
        If LstGroups.Items.Count < 1 Then
            MessageBox.Show(RM.GetString("BtnAdd_C_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If LstGroups.SelectedItems.Count() < 1 Then
            MessageBox.Show(RM.GetString("BtnAdd_C_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        LstFoods.Items.Clear()
        TxtCnt.Text = 0

        CurGr = LstGroups.SelectedItem
        Total = Count_Group(CurGr.GroupId)

        ' For example, a Total of 3 reads items 1 and 2 and shows 2 in TxtCnt.
        For i = 1 To Total - 1
            CurFood = Rd_Foods(CurGr.GroupId, i, Lang)
            LstFoods.Items.Add(CurFood)
        Next
        TxtCnt.Text = (Total - 1).ToString
    End Sub

    ''' <summary>
    ''' Does the same as double-clicking a food: it adds the title to LstDiscard only if no entry
    ''' already matches it exactly.
    ''' </summary>
    Private Sub BtnAddDscrdFood_Click(sender As Object, e As EventArgs) Handles BtnAddDscrdFood.Click
        Dim selFood As FoodType
        Dim iindex As Integer

        If LstFoods.Items.Count < 1 Then
            MessageBox.Show(RM.GetString("LstFoods_DC_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If LstFoods.SelectedItems.Count() < 1 Then
            MessageBox.Show(RM.GetString("LstFoods_DC_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        selFood = LstFoods.SelectedItem
        iindex = LstDiscard.FindStringExact(selFood.title)
        If iindex = -1 Then LstDiscard.Items.Add(selFood.title)

        TxtDscrdCnt.Text = LstDiscard.Items.Count
    End Sub

    Private Sub BtnRmvFood_Click(sender As Object, e As EventArgs) Handles BtnRmvFood.Click
        ' Removes the first entry equal to the selected one and then refreshes the discard count.
        LstDiscard.Items.Remove(LstDiscard.SelectedItem)
        TxtDscrdCnt.Text = LstDiscard.Items.Count
    End Sub

    ''' <summary>
    ''' Runs Sec * 10 short sleeps and pumps messages between them, so WaitSec(2) makes 20 passes.
    ''' The function sets no return value, so it returns 0.
    ''' </summary>
    Public Function WaitSec(Sec As Integer) As Integer
        For i As Integer = 1 To Sec * 10
            Application.DoEvents()
            Sleep(100)
        Next
    End Function

    Private Sub GenikoPDoc_PrintPage(ByVal sender As Object, _
            ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
           Handles GenikoPDoc.PrintPage

        ' m_Lines is rebuilt on every PrintPage call, so earlier pages leave nothing behind. The
        ' first argument of each element is the row j.
        m_Lines = New Collection
        Dim dtmNow As Date = Date.Today
        Dim i, j As Integer

        On Error GoTo ErrorHandling

        j = 1
        Dim TitleLine As String = "  "
        m_Lines.Add( _
                New DGVPrinter.PrnElementInfo(j, 600, "L", 12, 0 _
                , TitleLine), , , )

        ' Assigning the Date to a String converts it using the current culture.
        TitleLine = dtmNow
        m_Lines.Add( _
                   New DGVPrinter.PrnElementInfo(j, 100, "L", 12, 0 _
                   , TitleLine), , , )

        j = 2
        TitleLine = RM.GetString("PrintPage0001")
        m_Lines.Add( _
                  New DGVPrinter.PrnElementInfo(j, 60, "L", 12, 0 _
                  , TitleLine), , , )

        TitleLine = W_FName & "  " & W_LName
        m_Lines.Add( _
                    New DGVPrinter.PrnElementInfo(j, 200, "L", 12, 1 _
                    , TitleLine), , , )
        ' Rows 3, 5 and 6 are left blank. The heading is on row 4 and the entries start at row
        ' DisDelta.
        j = 4
        TitleLine = RM.GetString("PrintPage0002")
        m_Lines.Add( _
                      New DGVPrinter.PrnElementInfo(j, 100, "L", 14, 1 _
                      , " "), , , )
        m_Lines.Add( _
                    New DGVPrinter.PrnElementInfo(j, 1000, "L", 14, 1 _
                    , TitleLine), , , )

        Dim DisDelta As Integer = 7
        ' Each entry gets its own row, 7 + i. For example, the third entry (i = 2) goes on row 9
        ' with the number "3. " printed before the food title.
        For i = 0 To LstDiscard.Items.Count - 1

            j = DisDelta + i
            TitleLine = (i + 1).ToString & ". "
            m_Lines.Add( _
                        New DGVPrinter.PrnElementInfo(j, 45, "L", 14, 0 _
                        , TitleLine), , , )

            TitleLine = LstDiscard.Items(i)
            m_Lines.Add( _
                        New DGVPrinter.PrnElementInfo(j, 160, "L", 14, 0 _
                        , TitleLine), , , )

        Next

        ' HasMorePages is never set, so the whole list is written as a single page through
        ' MyDGVPrinter.
        MyDGVPrinter.WriteLN(e.Graphics, m_Lines)

        Exit Sub

' Any runtime error in this handler shows its number and description, and the page ends without
' the later steps.
ErrorHandling:
        MessageBox.Show(Err.Number & "  " & Err.Description, RM.GetString("D_caption0001"))
    End Sub

    ''' <summary>
    ''' Returns False if the user cancels the printer dialog, and the caller then skips the preview.
    ''' On OK it copies the chosen printer settings into GenikoPDoc and creates MyDGVPrinter.
    ''' PrintPage uses that printer, so this must run before printing.
    ''' </summary>
    Private Function SetupThePrinting() As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog
        MyPrintDialog.AllowCurrentPage = False
        MyPrintDialog.AllowPrintToFile = False
        MyPrintDialog.AllowSelection = False
        MyPrintDialog.AllowSomePages = False
        MyPrintDialog.PrintToFile = False
        MyPrintDialog.ShowHelp = False
        MyPrintDialog.ShowNetwork = False
        If MyPrintDialog.ShowDialog() <> DialogResult.OK Then
            Return False
        End If

        GenikoPDoc.DocumentName = "Customers Report"
        GenikoPDoc.PrinterSettings = MyPrintDialog.PrinterSettings
        GenikoPDoc.DefaultPageSettings = MyPrintDialog.PrinterSettings.DefaultPageSettings
        GenikoPDoc.DefaultPageSettings.Margins = New Drawing.Printing.Margins(40, 40, 40, 40)


        MyDGVPrinter = New DGVPrinter(GenikoPDoc, False, False, _
                True, "Customers", New Font("Tahoma", 18, FontStyle.Bold, _
                GraphicsUnit.Point), Color.Black, True)

        Return True
    End Function

    Public Function WritePort(Led As String)
        ' After the first failed write, every later call returns 0 without touching the port. The
        ' result is 1 on success, which TestConnected treats as True.
        If PortError > 0 Then Return 0

        Try
            mySPort.Write(Led)
        Catch ex As Exception
            PortError = PortError + 1
            Return 0
        End Try
        Return 1
    End Function
    Public Function ReadPort() As Integer
        Dim SerialONLY As String = ""
        Try
            ' Reads everything in the receive buffer at once. Two messages that arrive together
            ' are joined and match no case below.
            Dim serialStr As String = mySPort.ReadExisting
            If serialStr = Nothing Then
                SerialONLY = "Nothing"
            Else
                SerialONLY = serialStr.Replace(vbCr, "").Replace(vbLf, "")
                ' OrganonId holds the trimmed text. The Select Case matches SerialONLY, which has
                ' CR and LF removed but is not trimmed.
                OrganonId = SerialONLY.Trim
            End If

        Catch ex As Exception

        End Try

        ' Returns 1 only for the six known status lines. An exception leaves SerialONLY empty,
        ' which falls to Case Else and returns 0.
        Select Case SerialONLY
            Case "RED -> Online"
                LblR.BackColor = Color.Red
                LblR.Text = "ON"
                LblG.Visible = True
                ' OrganON is set only here. BtnTestPatch_Click requires it to be 1 before it
                ' starts testing.
                OrganON = 1
            Case "RED -> Offline"
                LblR.BackColor = Color.LightGray
                LblR.Text = "OFF"
                LblG.Visible = False
                OrganON = 0
            Case "GREEN -> Online"
                LblG.BackColor = Color.LimeGreen
                LblG.Text = "Working"
            Case "GREEN -> Offline"
                LblG.BackColor = Color.Gold
                LblG.Text = "Ready"
            Case "YELLOW -> Online"
                LblY.BackColor = Color.Yellow
            Case "YELLOW -> Offline"
                LblY.BackColor = Color.LightGray
            Case "Nothing"
                Return 0
            Case Else
                Return 0
        End Select
        Return 1
    End Function

    ''' <summary>
    ''' Switches the G, R and Y pins off in that order. Each write has a short pause before it and a
    ''' wait for Ready2Tnsmt after it. Ready2Tnsmt is not reset here, so if it is already True the
    ''' waits end at once.
    ''' </summary>
    Public Function OFF_PinGRY() As Boolean

        For i As Integer = 0 To 10

            Sleep(10)
            Application.DoEvents()
        Next

        WritePort("GPin off")

        While Ready2Tnsmt = False
            Application.DoEvents()
        End While

        For i As Integer = 0 To 10
            Sleep(10)
            Application.DoEvents()
        Next

        WritePort("RPin off")

        While Ready2Tnsmt = False
            Application.DoEvents()
        End While

        For i As Integer = 0 To 10
            Sleep(10)
            Application.DoEvents()
        Next

        WritePort("YPin off")

        While Ready2Tnsmt = False
            Application.DoEvents()
        End While

        Return 1
    End Function

    Public Function TestConnected() As Boolean
        For i As Integer = 0 To 10
            Sleep(10)
            Application.DoEvents()
        Next

        ' A successful write is followed by a one-second pause. If the write fails, the user is
        ' told, the form closes, the application exits, and Exit Function returns the default
        ' False.
        If WritePort("YPin on") Then
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            Application.DoEvents()
        Else
            MessageBox.Show(RM.GetString("TestConn_0001a") & vbCrLf & RM.GetString("TestConn_0001b") _
                            & vbCrLf & RM.GetString("TestConn_0001c"), _
                            RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Application.Exit()
            Exit Function
        End If

        Return 1
    End Function

    Private Sub BtnPrsnData_Click(sender As Object, e As EventArgs) Handles BtnPrsnData.Click
        ' W_Lang takes the current Lang before the person form opens. Produce_IAMA picks its
        ' search word from W_Lang.
        W_Lang = Lang
        cur = New FrmPerson()
        cur.ShowDialog()
        FillPrsData()
        ' Start is enabled only when FillPrsData leaves IFounded positive. All three lists are
        ' then cleared for the new person.
        If IFounded > 0 Then BtnStart.Enabled = True
        LstGroups.Items.Clear()
        LstFoods.Items.Clear()
        LstDiscard.Items.Clear()
        TxtDscrdCnt.Text = 0
    End Sub

    Private Sub BtnClr_Click(sender As Object, e As EventArgs) Handles BtnClr.Click
        LstGroups.Items.Clear()
        LstFoods.Items.Clear()
        LstDiscard.Items.Clear()
        TxtDscrdCnt.Text = 0
        ' Clears everything and disables adjust and select until a new list is built.
        BtnAdjast.Enabled = False
        BtnSlct.Enabled = False
    End Sub

    Private Sub BtnPrintTherapy_Click(sender As Object, e As EventArgs) Handles BtnPrintTherapy.Click
        ' An empty discard list prints nothing. The button is disabled while the dialogs are open
        ' and enabled again afterwards, whether or not the user cancels.
        If LstDiscard.Items.Count < 1 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        BtnPrintTherapy.Enabled = False
        If SetupThePrinting() Then
            Dim MyPrintPreviewDialog As PrintPreviewDialog = New PrintPreviewDialog()
            MyPrintPreviewDialog.Document = GenikoPDoc
            ' The preview renders GenikoPDoc, which raises PrintPage with the MyDGVPrinter that
            ' SetupThePrinting just created.
            MyPrintPreviewDialog.ShowDialog()
            MyPrintPreviewDialog.Dispose()
        End If

        BtnSlct.Enabled = False
        BtnPrintTherapy.Enabled = True
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub BtnTestPatch_Click(sender As Object, e As EventArgs) Handles BtnTestPatch.Click
        Dim ConnUseCNT As Integer = 0
        ' TestConnected has told the user of a failed write and closed the program.
        If Not TestConnected() Then
            Me.Close()
            Application.Exit()
            Exit Sub
        End If

        ' Stops with an error when the last RED status line seen by ReadPort was not "Online", or
        ' when any port write has failed.
        If OrganON < 1 Then
            MessageBox.Show(RM.GetString("BtnTestP_0001"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnStart.Enabled = True
            BtnTestPatch.Enabled = True
            Exit Sub
        End If
        If PortError > 0 Then
            MessageBox.Show(RM.GetString("FPort_0002"), RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnStart.Enabled = True
            BtnTestPatch.Enabled = True
            Exit Sub
        End If

        BtnTestPatch.Enabled = False
        BtnStopTest.Enabled = True
        BtnStart.Enabled = False

        LblPatch.Visible = True
        DoTest = True
        Strt_Stop_Tone(Patch.StartTone)

        ' Runs once a second until BtnStopTest_Click clears DoTest. The DoEvents calls are what
        ' let that click be handled while this loop runs.
        While DoTest
            ' A reading below Patch_Val counts as poor contact. TxtPtCnt counts consecutive poor
            ' readings and resets on a good one, so low, low, good shows 1, 2, 0.
            If Rd_PatchVal() < Patch_Val Then
                LblPatch.Text = RM.GetString("BtnStart_0004")
                LblPatch.ForeColor = Color.Red
                ConnUseCNT = ConnUseCNT + 1
                TxtPtCnt.Text = ConnUseCNT.ToString

            Else
                ConnUseCNT = 0
                TxtPtCnt.Text = ConnUseCNT.ToString
                LblPatch.Text = RM.GetString("BtnStart_0003")
                LblPatch.ForeColor = Color.DarkGreen

            End If
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            Application.DoEvents()
        End While
        ' Reached only after DoTest is cleared. The stop tone is sent from here, not from the stop
        ' button.
        Strt_Stop_Tone(Patch.StopTone)
        LblPatch.Visible = False

    End Sub

    Private Sub BtnStopTest_Click(sender As Object, e As EventArgs) Handles BtnStopTest.Click
        ' Clearing DoTest ends the loop in BtnTestPatch_Click on its next pass, after its
        ' one-second sleep.
        DoTest = False
        BtnTestPatch.Enabled = True
        BtnStopTest.Enabled = False
        ' Start is re-enabled only when Rd_Jalrolia_License returns a positive value.
        If Rd_Jalrolia_License() > 0 Then BtnStart.Enabled = True
        LblPatch.Visible = False
    End Sub

End Class
