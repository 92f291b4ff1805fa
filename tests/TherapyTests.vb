Imports System.IO

''' <summary>
''' Jobs 4 to 11: Start, Adjust, the patch test, the food browser, saving, restoring and printing
''' a therapy, and the licence request; with the rules they rest on.
''' </summary>
Public Class TherapyTests
    ''' <summary>
    ''' This file sits in the same folder as registrations.txt. The tests count its lines before an
    ''' action and inspect only the lines added afterwards.
    ''' </summary>
    Private ReadOnly DeviceLog As String = Environment.GetEnvironmentVariable("LANROTO_STUBS_DIR") & "/device.log"

    ''' <summary>
    ''' Single throws unless the group and id match exactly one row, so a test fails early if the
    ''' database lacks that food.
    ''' </summary>
    Private Shared Function Food(ByVal group As Integer, ByVal id As Integer) As String
        Return Query("SELECT GrkName FROM Foods WHERE GrpId=@p0 AND FoodId=@p1", group, id).Single()
    End Function

    ''' <summary>
    ''' The items are compared through their ToString texts, which is how the list displays them.
    ''' </summary>
    Private Shared Function Listed(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of Object).Select(Function(Item) Item.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub StartBuildsADiscardListTakesALicenceAndSavesTheListToThePerson()
        ' The list is declared outside the thread so that its content can still be checked after
        ' OnWindowThread returns.
        Dim Discarded As String() = Nothing
        OnWindowThread(
            Sub()
                ' Ten licences are written. The Start click takes one, which is why TxtLicense
                ' shows "9" below.
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                ' The modalities name two foods with different markers. The checks after the
                ' thread show that the food marked "<" ends up in the discard list and the food
                ' marked ">" does not.
                PickPerson(Main, "STARTIDOU", Food(12, 1) & "  <__" & Food(13, 2) & "  >__")
                Main.BtnStart.PerformClick()
                Discarded = Listed(Main.LstDiscard)
                Assert.Empty(Shown)
                Assert.Equal("9", Main.TxtLicense.Text)
                Assert.True(Main.BtnAdjast.Enabled)
                ' The Therapy column is expected to hold each discarded food preceded by an
                ' underscore, so foods A and B give "_A_B". DateUpdt must be today; both values
                ' are joined with "|" in one query.
                Assert.Equal({"_" & String.Join("_", Discarded) & "|" & Today.ToString("yyyy-MM-dd")},
                             Query("SELECT Therapy || '|' || DateUpdt FROM PData WHERE PDid=@p0", [Global].W_PersonId))
            End Sub)
        ' Band 1 of Fill_DiscardList: one food given, min_fd to step1_fd foods in all.
        Assert.InRange(Discarded.Length, 20, 30)
        Assert.Contains(Food(12, 1), Discarded)
        Assert.DoesNotContain(Food(13, 2), Discarded)
        ' No food may appear twice in the list.
        Assert.Equal(Discarded.Length, Discarded.Distinct().Count())
        ' The device is asked only after the window thread has ended, because CloseMain then
        ' releases the port. The device's stored licence count must have dropped from 10 to 9.
        Assert.Equal("9.0", Device("MyLS04"))
    End Sub

    <Fact>
    Public Sub ATherapyUpTo30DaysOldIsRestoredByStart()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                ' The therapy was updated exactly 30 days ago, which is the inclusive edge that
                ' CompDates accepts.
                PickPerson(Main, "RESTORIDOU", therapy:="_" & Food(15, 3) & "_" & Food(11, 2) & "_" & Food(15, 1), updated:=Today.AddDays(-30))
                Main.BtnStart.PerformClick()
                ' The restored foods are listed sorted by the current culture, not in the order
                ' they were stored.
                Assert.Equal({Food(11, 2), Food(15, 1), Food(15, 3)}.OrderBy(Function(Name) Name, StringComparer.CurrentCulture), Listed(Main.LstDiscard))
                Assert.Equal("9", Main.TxtLicense.Text)
                ' Restoring the therapy also moves DateUpdt to today.
                Assert.Equal({Today.ToString("yyyy-MM-dd")}, Query("SELECT DateUpdt FROM PData WHERE PDid=@p0", [Global].W_PersonId))
            End Sub)
    End Sub

    ''' <summary>Clicks Test patch, and Stop test about 3.5 s later.</summary>
    Private Shared Sub TestPatchFor3Seconds(ByVal Main As FrmRentador)
        ' A Windows Forms timer fires on this thread. Its Tick can click BtnStopTest only while
        ' the BtnTestPatch click is still running and pumping messages, and the timer is stopped
        ' once that click returns.
        Dim Stopper As New System.Windows.Forms.Timer With {.Interval = 3500}
        AddHandler Stopper.Tick, Sub() Main.BtnStopTest.PerformClick()
        Stopper.Start()
        Main.BtnTestPatch.PerformClick()
        Stopper.Stop()
    End Sub

    <Fact>
    Public Sub EmptyFieldsAndPoorContactStopStartAndThePatchTestCountsPoorContact()
        ' WithDevice puts a device process with contact value 150 on the other end of the port for
        ' the body. It then returns that process's error output, which is checked after the thread
        ' ends.
        Dim Log As String = WithDevice(150,
            Sub()
                OnWindowThread(
                    Sub()
                        Registered(10)
                        Dim Main As FrmRentador = StartMain()
                        PickPerson(Main, "POORIDOU")
                        ' The cleared height refuses the first Start with BtnStart_0001. After the
                        ' height is restored, the second Start is refused with BtnStart_0002.
                        [Global].W_Hght = ""
                        Main.BtnStart.PerformClick()
                        Assert.True(Main.BtnExit.Enabled)
                        [Global].W_Hght = "165"
                        Main.BtnStart.PerformClick()
                        Assert.Equal({Text("BtnStart_0001"), Text("BtnStart_0002")}, Shown)
                        Assert.Empty(Main.LstDiscard.Items)
                        ' Neither refusal takes a licence or fills the list, and the listed
                        ' buttons stay enabled.
                        Assert.Equal("10", Main.TxtLicense.Text)
                        For Each Button As Button In {Main.BtnPrintTherapy, Main.BtnRegisterMe, Main.BtnLicense, Main.BtnClr, Main.BtnExit}
                            Assert.True(Button.Enabled, Button.Name)
                        Next
                        TestPatchFor3Seconds(Main)
                        Assert.Equal(Text("BtnStart_0004"), Main.LblPatch.Text)
                        ' About 3.5 s of testing is expected to yield between 2 and 5 contact
                        ' readings.
                        Assert.InRange(CInt(Main.TxtPtCnt.Text), 2, 5)
                    End Sub)
            End Sub)
        Assert.Contains("Patch Val", Log)
    End Sub

    <Fact>
    Public Sub ThePatchTestReadsTheContactUntilStopped()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                Dim Before As Integer = File.ReadAllLines(DeviceLog).Length
                TestPatchFor3Seconds(Main)
                Assert.False(Main.LblPatch.Visible)
                Assert.True(Main.BtnTestPatch.Enabled)
                Dim Talk As String() = File.ReadAllLines(DeviceLog).Skip(Before).ToArray()
                Assert.InRange(Talk.Count(Function(Line) Line.Contains("Patch Val")), 2, 5)
                ' Along with the readings, the log must show a "TPin on 100" line. Adjust below is
                ' checked for "TPin on 400" instead.
                Assert.Contains(Talk, Function(Line) Line.Contains("TPin on 100"))
            End Sub)
    End Sub

    ''' <summary>Writes a d41 file as WriteTherapy does and restores it through BtnRestoreTherapy.</summary>
    Private Shared Sub Restore(ByVal Main As FrmRentador, ByVal path As String, ParamArray lines() As String)
        ' The Therapy folder is created if it is missing, because WriteAllLines needs an existing
        ' directory.
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllLines(path, lines)
        ' The next file dialog, by class name, has the path typed in and accepted.
        OnDialog("DialogForm", Sub(Dialog) ChooseFile(Dialog, path))
        Main.BtnRestoreTherapy.PerformClick()
    End Sub

    <Fact>
    Public Sub AdjustRunsTheRestoredListThroughTheDevice()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                PickPerson(Main, "ADJUSTIDOU")
                ' The file follows the layout that ATherapyIsSavedToAD41File checks: a type line,
                ' a blank line, then the numbered foods as "1. name".
                Restore(Main, Folder & "/Therapy/ELENI_ADJUSTIDOU_1.d41", "type=d41", "", "1. " & Food(14, 2), "2. " & Food(10, 1))
                Shown.Clear()
                Dim Before As Integer = File.ReadAllLines(DeviceLog).Length
                Main.BtnAdjast.PerformClick()
                Assert.Empty(Shown)
                Dim Marked As String() = Listed(Main.LstDiscard)
                ' After Adjust, the two restored foods give four lines. Every line ends with the
                ' marker, and the third line is the food from group 14.
                Assert.Equal(4, Marked.Length)
                Assert.Equal(Food(14, 2) & "  ***** **", Marked(2))
                Assert.True(Marked.All(Function(Line) Line.EndsWith("  ***** **")))
                Dim Talk As String() = File.ReadAllLines(DeviceLog).Skip(Before).ToArray()
                Assert.Contains(Talk, Function(Line) Line.Contains("TPin on 400"))
                Assert.Contains(Talk, Function(Line) Line.Contains("GPin off"))
                Assert.True(Main.BtnSlct.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub FoodsArePickedByHandIntoTheDiscardList()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                PickPerson(Main, "BROWSIDOU", therapy:="_" & Food(10, 1))
                Main.BtnStart.PerformClick()
                Restore(Main, Folder & "/Therapy/ELENI_BROWSIDOU_1.d41", "type=d41", "", "1. " & Food(12, 1) & " ΚΑΤΣΙΚΑΣ")
                Main.BtnAdd.PerformClick()
                Main.BtnSlct.PerformClick()
                Assert.Equal(14, Main.LstGroups.Items.Count)
                Main.LstGroups.SelectedIndex = 2
                DoubleClick(Main.LstGroups)
                ' Picking the list entry at index 2 loads the group with GrpId 12. TxtCnt shows
                ' one less than that group's row count.
                Assert.Equal((CInt(Query("SELECT COUNT(*) FROM Foods WHERE GrpId=12").Single()) - 1).ToString(), Main.TxtCnt.Text)
                Main.LstFoods.SelectedIndex = Main.LstFoods.FindStringExact(Food(12, 1))
                DoubleClick(Main.LstFoods)
                ' The same food is double-clicked twice, yet it appears only once in the final
                ' list.
                DoubleClick(Main.LstFoods)
                Main.LstGroups.SelectedIndex = 0
                Main.BtnAdd.PerformClick()
                For Each Id As Integer In {2, 3}
                    Main.LstFoods.SelectedIndex = Main.LstFoods.FindStringExact(Food(10, Id))
                    Main.BtnAddDscrdFood.PerformClick()
                Next
                Main.LstDiscard.SelectedIndex = Main.LstDiscard.FindStringExact(Food(10, 2))
                Main.BtnRmvFood.PerformClick()
                ' Food(10, 1), which Start restored, is missing from the list, so a restore
                ' replaces the list rather than adding to it. The "ΚΑΤΣΙΚΑΣ" variant stays a
                ' separate entry, and Food(10, 2) is gone through BtnRmvFood.
                Assert.Equal({Food(12, 1), Food(12, 1) & " ΚΑΤΣΙΚΑΣ", Food(10, 3)}.OrderBy(Function(Name) Name, StringComparer.CurrentCulture), Listed(Main.LstDiscard))
                Assert.Equal("3", Main.TxtDscrdCnt.Text)
                Main.LstFoods.ClearSelected()
                Main.BtnAddDscrdFood.PerformClick()
                Assert.Equal({Text("D_Load_0006"), Text("BtnAdd_C_0001"), Text("LstFoods_DC_0001")}, Shown)
                ' BtnClr empties the discard list and disables BtnSlct.
                Main.BtnClr.PerformClick()
                Assert.Empty(Main.LstDiscard.Items)
                Assert.False(Main.BtnSlct.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub ATherapyIsSavedToAD41File()
        ' Ticks in the file name give each run a new file.
        Dim Saved As String = Folder & "/Therapy/saved-" & Now.Ticks & ".d41"
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                PickPerson(Main, "SAVIDOU", therapy:="_" & Food(11, 1) & "_" & Food(10, 2))
                Main.BtnStart.PerformClick()
                OnDialog("DialogForm", Sub(Dialog) ChooseFile(Dialog, Saved))
                Main.BtnSaveTherapy.PerformClick()
            End Sub)
        ' The expected lines are "type=d41", a blank line, then the names sorted by the current
        ' culture and numbered from 1. For two foods that gives "1. " before the first name and
        ' "2. " before the second.
        Assert.Equal({"type=d41", ""}.Concat(New String() {Food(10, 2), Food(11, 1)}.OrderBy(Function(Name) Name, StringComparer.CurrentCulture).Select(Function(Name, Index) (Index + 1) & ". " & Name)),
                     File.ReadAllLines(Saved))
    End Sub

    <Fact>
    Public Sub ARestoredFileMustBeTheSamePersonsAndOfTypeD41()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                ' With no person held, BtnRestoreTherapy shows F_Load_03 and no file dialog is
                ' answered.
                [Global].W_FName = "" : [Global].W_LName = ""
                Main.BtnRestoreTherapy.PerformClick()
                PickPerson(Main, "RESTIDOU")
                ' The file name names a different person, so it is refused with a message that
                ' ends in the held person's names. A d40 type line is refused in the next step.
                Restore(Main, Folder & "/Therapy/ELENI_OTHERIDOU.d41", "type=d41", "", "1. " & Food(10, 1))
                Restore(Main, Folder & "/Therapy/ELENI_RESTIDOU_2.d41", "type=d40", "", "1. " & Food(10, 1))
                Restore(Main, Folder & "/Therapy/ELENI_RESTIDOU_3.d41", "type=d41", "", "1. " & Food(10, 1), "2. " & Food(10, 2))
                Assert.Equal({Text("F_Load_03"), Text("D_Load_0006"), Text("F_Load_02") & "RESTIDOU ELENI", Text("D_Load_0006"), Text("D_Load_0007"), Text("D_Load_0006")}, Shown)
                ' Only the third file, which has both the right person and the right type, fills
                ' the list.
                Assert.Equal({Food(10, 1), Food(10, 2)}, Listed(Main.LstDiscard))
                Assert.True(Main.BtnAdjast.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub ATherapyIsPrintedThroughThePreview()
        OnWindowThread(
            Sub()
                Registered(10)
                Dim Main As FrmRentador = StartMain()
                PickPerson(Main, "PRINTIDOU", therapy:="_" & Food(11, 1) & "_" & Food(10, 2))
                Main.BtnStart.PerformClick()
                OnDialog("DialogForm",
                    Sub(Dialog)
                        ' The preview steps are registered from inside the file dialog's steps, so
                        ' they apply to the preview that follows that dialog. Until waits for
                        ' m_Lines to be filled before the preview is closed.
                        OnDialog("PrintPreviewDialog",
                            Sub(Preview)
                                Until(Function() Main.m_Lines IsNot Nothing)
                                Preview.Close()
                            End Sub)
                        CType(Dialog.AcceptButton, Button).PerformClick()
                    End Sub)
                Main.BtnPrintTherapy.PerformClick()
                ' m_Lines holds the page elements that were laid out; their texts are compared in
                ' order.
                Dim Printed As String() = Main.m_Lines.Cast(Of DGVPrinter.PrnElementInfo).Select(Function(Item) Item.Text).ToArray()
                Assert.Equal({"  ", CStr(Today), Text("PrintPage0001"), "ELENI  PRINTIDOU", " ", Text("PrintPage0002"),
                              "1. ", Listed(Main.LstDiscard)(0), "2. ", Listed(Main.LstDiscard)(1)}, Printed)
                Assert.Empty(Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheLicenceServerRefusesEachRequestAndTheCountStays()
        OnWindowThread(
            Sub()
                Registered(4)
                Dim Main As FrmRentador = StartMain()
                Shown.Clear()
                ' Three requests in one run: each answer must give its connection back.
                For Press As Integer = 1 To 3
                    Main.BtnLicense.PerformClick()
                Next
                ' Each of the three presses gets the same refusal. Neither TxtLicense nor the
                ' count that the device reports after the thread changes from 4.
                Assert.Equal(Enumerable.Repeat(Text("D_BtnLicense_0003"), 3), Shown)
                Assert.Equal("4", Main.TxtLicense.Text)
                Assert.True(Main.BtnStart.Enabled)
            End Sub)
        Assert.Equal("4.0", Device("MyLS04"))
    End Sub
End Class
