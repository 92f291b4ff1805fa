''' <summary>Job 3, person records in FrmPerson, opened by BtnPrsnData.</summary>
Public Class PersonTests

    ''' <summary>Opens FrmPerson from the started main window and runs the steps in it.</summary>
    Private Shared Sub InPersonWindow(ByVal Main As FrmRentador, ByVal personSteps As Action(Of FrmPerson))
        ' The handler is registered before the click because the click is what opens FrmPerson.
        ' The steps must run while the window is up.
        OnDialog("FrmPerson", Sub(Dialog) personSteps(CType(Dialog, FrmPerson)))
        Main.BtnPrsnData.PerformClick()
    End Sub

    ''' <summary>Picks the food of this name in the list and adds it with the mark chosen.</summary>
    Private Shared Sub AddFood(ByVal Person As FrmPerson, ByVal title As String, ByVal mark As RadioButton, Optional ByVal craved As Boolean = False)
        ' FindStringExact gives -1 when no item has exactly this text, which leaves the list with
        ' no selection; the click then adds nothing for this food.
        Person.LstFoods.SelectedIndex = Person.LstFoods.FindStringExact(title)
        mark.Checked = True
        Person.ChkBxHanker.Checked = craved
        Person.BtnAddItem.PerformClick()
    End Sub

    <Fact>
    Public Sub ANewPersonIsSavedAndCopiedToTheMainWindow()
        OnWindowThread(
            Sub()
                Registered(5)
                Dim Main As FrmRentador = StartMain()
                Dim Food As String = Query("SELECT GrkName FROM Foods WHERE GrpId=10 AND FoodId=1").Single()
                InPersonWindow(Main,
                    Sub(Person)
                        ' The expected count leaves out foods whose FoodId is 0.
                        Assert.Equal(Query("SELECT COUNT(*) FROM Foods WHERE FoodId > 0").Single(), Person.TxtFdCnt.Text)
                        ' Cancel is clicked first, with nothing entered, before the key-up check.
                        Person.BtnCancel.PerformClick()
                        Person.TxtLName.Text = "P"
                        ' OnKeyUp is protected and a key cannot be clicked, so it is invoked
                        ' through reflection. The assertion below expects the caret after the
                        ' single letter, at 1.
                        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Person.TxtLName, {New KeyEventArgs(Keys.P)})
                        Assert.Equal(1, Person.TxtLName.SelectionStart)
                        Person.BtnIns.PerformClick()
                        Person.TxtLName.Text = "PAPADOPOULOU"
                        Person.TxtFName.Text = "ELENI"
                        AddFood(Person, Food, Person.RBttn3)
                        ' This handler is registered before BtnSxolia opens the TextWriter window.
                        OnDialog("TextWriter",
                            Sub(Writer)
                                ' The tab and the ASCII apostrophe are there to be changed on
                                ' saving. The check below expects the tab stored as a space and
                                ' the apostrophe stored as "΄".
                                CType(Writer, TextWriter).TxtPerigrafi.Text = "Doesn't eat" & vbTab & "late"
                                CType(Writer, TextWriter).BtnExit.PerformClick()
                            End Sub)
                        Person.BtnSxolia.PerformClick()
                        Person.BtnUpDt.PerformClick()
                        Person.BtnCancel.PerformClick()
                        Person.BtnExit.PerformClick()
                    End Sub)
                ' Nothing may have been shown: each click in this test is expected to pass without
                ' a message.
                Assert.Empty(Shown)
                ' Modalities holds the food followed by the RBttn3 mark "  <" and then "__".
                ' W_PersonId is expected to name the row just inserted.
                Assert.Equal({"PAPADOPOULOU|ELENI|" & Food & "  <__|Doesn΄t eat late"},
                             Query("SELECT LName || '|' || FName || '|' || Modalities || '|' || sxolio FROM PData WHERE PDid=@p0", [Global].W_PersonId))
                Assert.Contains("Last Name : PAPADOPOULOU", Main.RTxtPersonal.Text)
                Assert.Contains(Food & "  <", Main.RTxtPersonal.Text)
                Assert.True(Main.BtnStart.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub PersonsAreListedLoadedUpdatedAndDeleted()
        OnWindowThread(
            Sub()
                Registered(5)
                ' Emptying PData leaves only the rows below, so the expected lists are exact.
                Query("DELETE FROM PData")
                For Each Name As String In {"PAPAS", "PAPADAKIS", "KOPAPAS", "NIKOLAOU"}
                    Query("INSERT INTO PData (LName, FName, Sex, Hght, Weight, YY, Lang, MMidx, DDidx, sxolio, EyeClrIdx, HairClrIdx, DateUpdt, Modalities) VALUES (@p0, 'ANNA', 0, 165, 60, 1980, 1, 2, 4, '', 0, 0, '2026-01-01', 'X  -__')", Name)
                Next
                ' PAPAKI has Lang 2. It appears in none of the expected lists, even though its
                ' name matches "PAPA" and one list is made with an empty filter.
                Query("INSERT INTO PData (LName, FName, Lang) VALUES ('PAPAKI', 'OLGA', 2)")
                Dim Main As FrmRentador = StartMain()
                Dim Lists As New List(Of String)
                InPersonWindow(Main,
                    Sub(Person)
                        Dim Listed = Function() String.Join(",", Person.LstPersons.Items.Cast(Of Object).Select(Function(Item) Item.ToString()))
                        Person.TxtSlct.Text = "PAPA"
                        ' For "PAPA" the expected lists show what each mode does. RBtn1 lists
                        ' names that start with it (PAPADAKIS, PAPAS). RBtn2 also lists KOPAPAS,
                        ' which contains it. RBtn3 lists all four, including NIKOLAOU.
                        For Each Mode As RadioButton In {Person.RBtn1, Person.RBtn2, Person.RBtn3}
                            Mode.Checked = True
                            Person.BtnEpilogi.PerformClick()
                            Lists.Add(Listed())
                        Next
                        ' Only one list request here or above is expected to show a message,
                        ' P_FillLst_0001.
                        Person.TxtSlct.Text = ""
                        Person.RBtn1.Checked = True
                        Person.BtnEpilogi.PerformClick()
                        Person.RBtn3.Checked = True
                        Person.BtnEpilogi.PerformClick()
                        Person.LstPersons.SelectedIndex = Person.LstPersons.FindStringExact("PAPAS - ANNA")
                        ' The row has MMidx 2 and DDidx 4, and the combos are expected to show
                        ' month 03 and day 05. Its Modalities "X  -__" gives one eating-behaviour
                        ' item, so the expected text is "PAPAS 1980-03-05 1".
                        Lists.Add(Person.TxtLName.Text & " " & Person.CmbYear.Text & "-" & Person.CmbMonth.Text & "-" & Person.CmbDate.Text & " " & Person.LstEatBehv.Items.Count)
                        ' A new year is expected to enable BtnUpDt and to keep day 05.
                        Person.CmbYear.SelectedIndex = Person.CmbYear.FindStringExact("1981")
                        Lists.Add(Person.BtnUpDt.Enabled & " " & Person.CmbDate.Text)
                        Person.TxtWeight.Text = "58"
                        Person.RBtnMale.Checked = True
                        Person.BtnUpDt.PerformClick()
                        ' After the save, choosing another day is expected to enable BtnUpDt
                        ' again. No further update follows, so the stored DDidx stays 4.
                        Person.CmbDate.SelectedIndex = 9
                        Lists.Add(Person.BtnUpDt.Enabled.ToString())
                        Person.LstPersons.SelectedIndex = Person.LstPersons.FindStringExact("KOPAPAS - ANNA")
                        ' The expected message names the person, " Mr/Mrs KOPAPAS", and the list
                        ' read just after no longer holds KOPAPAS.
                        Person.BtnDel.PerformClick()
                        Lists.Add(Listed())
                        Person.BtnCancel.PerformClick()
                        Person.BtnIns.PerformClick()
                        Person.TxtLName.Text = "ZAFIRIOU"
                        ' The first update has only a last name. The second, after weight and sex
                        ' are set, is expected to leave the row as 64|1. The list then shows the
                        ' person as "ZAFIRIOU - N/A", since no first name was given.
                        Person.BtnUpDt.PerformClick()
                        Person.TxtWeight.Text = "64"
                        Person.RBtnMale.Checked = True
                        Person.BtnUpDt.PerformClick()
                        Lists.Add(Listed())
                        Person.BtnExit.PerformClick()
                    End Sub)
                Assert.Equal({"PAPADAKIS - ANNA,PAPAS - ANNA",
                              "KOPAPAS - ANNA,PAPADAKIS - ANNA,PAPAS - ANNA",
                              "KOPAPAS - ANNA,NIKOLAOU - ANNA,PAPADAKIS - ANNA,PAPAS - ANNA",
                              "PAPAS 1980-03-05 1", "True 05", "True",
                              "NIKOLAOU - ANNA,PAPADAKIS - ANNA,PAPAS - ANNA",
                              "NIKOLAOU - ANNA,PAPADAKIS - ANNA,PAPAS - ANNA,ZAFIRIOU - N/A"}, Lists)
                ' P_BtnExit_0002 is expected after the delete's message, and no other message
                ' follows it.
                Assert.Equal({Text("P_FillLst_0001"), Text("P_BtnDel_0002") & vbCrLf & " Mr/Mrs KOPAPAS", Text("P_BtnExit_0002")}, Shown)
                ' The test expects PAPAS's DateUpdt to be 31 days before today, and its weight,
                ' sex and year to come from the save.
                Assert.Equal({"58|1|1981|4|" & Today.AddDays(-31).ToString("yyyy-MM-dd")},
                             Query("SELECT Weight || '|' || Sex || '|' || YY || '|' || DDidx || '|' || DateUpdt FROM PData WHERE LName='PAPAS'"))
                ' NIKOLAOU's row is checked as well, so the update is shown to change PAPAS alone.
                Assert.Equal({"60|0", "64|1"}, Query("SELECT Weight || '|' || Sex FROM PData WHERE LName IN ('NIKOLAOU', 'ZAFIRIOU') ORDER BY LName"))
                ' The main window is expected to show the person saved last.
                Assert.Contains("Last Name : ZAFIRIOU", Main.RTxtPersonal.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub EatingBehaviourMarksEachFoodOnceUpTo40OfAMark()
        OnWindowThread(
            Sub()
                Registered(5)
                Dim Main As FrmRentador = StartMain()
                Dim Foods As List(Of String) = Query("SELECT GrkName FROM Foods WHERE FoodId > 0 ORDER BY GrkName")
                Dim Marked As New List(Of String)
                InPersonWindow(Main,
                    Sub(Person)
                        ' Clicking Add with no food selected is one of the three refused adds in
                        ' this test.
                        Person.LstFoods.ClearSelected()
                        Person.BtnAddItem.PerformClick()
                        AddFood(Person, Foods(0), Person.RBttn1)
                        ' The same food is added again with another mark. The list is expected to
                        ' keep its first mark, "  -", so a food is marked only once.
                        AddFood(Person, Foods(0), Person.RBttn2)
                        AddFood(Person, Foods(1), Person.RBttn2, True)
                        ' Index 2 to 42 is 41 foods with RBttn3. Only 40 are taken, so the
                        ' expected "1 40 42" means 1 RBttn2 mark, 40 RBttn3 marks and 2 + 40
                        ' items.
                        For Index As Integer = 2 To 42
                            AddFood(Person, Foods(Index), Person.RBttn3)
                        Next
                        Marked.AddRange(Person.LstEatBehv.Items.Cast(Of String).Take(3))
                        Marked.Add(Person.TxtEBCntPlus.Text & " " & Person.TxtEBCntMinus.Text & " " & Person.LstEatBehv.Items.Count)
                        ' Group index 2 is expected to list the GrpId 11 foods. The count expected
                        ' is that group's rows less one, and the first item is the name that sorts
                        ' first in the current culture.
                        Person.CmbFdGrps.SelectedIndex = 2
                        Marked.Add(Person.TxtFdCnt.Text & " " & Person.LstFoods.Items(0).ToString())
                        ' The third item's name without its first letter is expected still to find
                        ' and select index 2.
                        Person.TxtSel.Text = Person.LstFoods.Items(2).ToString().Substring(1)
                        Person.BtnSel.PerformClick()
                        Marked.Add(Person.LstFoods.SelectedIndex.ToString())
                        Person.CmbYear.SelectedIndex = Person.CmbYear.FindStringExact("2024")
                        ' Month index 1 is February. It is expected to have 29 days in 2024 and 28
                        ' in 2023, once the year changes.
                        Person.CmbMonth.SelectedIndex = 1
                        Marked.Add(Person.CmbDate.Items.Count.ToString())
                        Person.CmbYear.SelectedIndex = Person.CmbYear.FindStringExact("2023")
                        Marked.Add(Person.CmbDate.Items.Count.ToString())
                        Person.BtnCancel.PerformClick()
                        Person.Close()
                    End Sub)
                Assert.Equal({Foods(0) & "  -", Foods(1) & " D>", Foods(2) & "  <", "1 40 42",
                              (CInt(Query("SELECT COUNT(*) FROM Foods WHERE GrpId=11").Single()) - 1) & " " & Query("SELECT GrkName FROM Foods WHERE GrpId=11 AND FoodId > 0").OrderBy(Function(Name) Name, StringComparer.CurrentCulture).First(),
                              "2", "29", "28"}, Marked)
                ' The three refused adds (the empty click, the repeated food and the 41st RBttn3
                ' mark) are expected to show only these two messages between them.
                Assert.Equal({Text("P_BtnAddItem_0001"), Text("P_BtnAddItem_0002")}, Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub APersonNeedsALastNameAndLeavingNeedsAPerson()
        OnWindowThread(
            Sub()
                Registered(5)
                ' W_PersonId 0 means no person is chosen when the window opens.
                [Global].W_PersonId = 0
                ' An earlier XANTHOU row is removed first, so the filter below finds only this
                ' one.
                Query("DELETE FROM PData WHERE LName='XANTHOU'")
                Query("INSERT INTO PData (LName, FName, Sex, Hght, Weight, YY, Lang, MMidx, DDidx, sxolio, EyeClrIdx, HairClrIdx, DateUpdt, Modalities) VALUES ('XANTHOU', 'ANNA', 1, 165, 60, 1980, 1, 2, 4, '', 0, 0, '2026-01-01', 'X  -__')")
                Dim Main As FrmRentador = StartMain()
                InPersonWindow(Main,
                    Sub(Person)
                        Person.TxtSlct.Text = "XANTHOU"
                        Person.RBtn1.Checked = True
                        Person.BtnEpilogi.PerformClick()
                        Person.BtnDel.PerformClick()
                        Person.BtnCancel.PerformClick()
                        ' Leaving with no person chosen is expected to show P_BtnExit_0001.
                        Person.BtnExit.PerformClick()
                        ' A new person with only a first name is expected to be refused on update
                        ' with P_InsertPer_0001.
                        Person.BtnIns.PerformClick()
                        Person.TxtFName.Text = "ELENI"
                        Person.BtnUpDt.PerformClick()
                        Person.BtnCancel.PerformClick()
                        ' Close is used here, since BtnExit did not end the window above.
                        Person.Close()
                    End Sub)
                Assert.Equal({Text("P_BtnDel_0002") & vbCrLf & " Mr/Mrs XANTHOU", Text("P_BtnExit_0001"), Text("P_InsertPer_0001")}, Shown)
            End Sub)
    End Sub
End Class
