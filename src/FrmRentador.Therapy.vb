' Reads counts and food limits from a SQLite application table, fills the food-group list, and
' saves, restores and replays a person's list of discarded foods. The discarded foods live in
' LstDiscard. WriteTherapy writes them to a numbered text file that starts with "type=d41", and
' ReadTherapy appends such a file back into the list. UpDateTherapeutics stores the list in the
' person's PData row as one underscore-joined string. Load_Therapeutics reads that string back,
' replays it group by group through LstGroups, LstFoods and LstDiscard, and returns a TestPatch
' value. FillPrsData compares the W_ person fields with OLD_ copies kept on the form, counts
' differences in IFounded and updates the copies.
Imports System.Data.SQLite 'Add a reference "System.Data.SQLite"
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class FrmRentador

#Region " Aplication"
    ''' <summary>
    ''' Walks every AppTbl row and returns a count of passed checks; the food limits take the
    ''' app_int of their key, and if a key repeats, the last row read wins. With one user row not
    ''' "N/A", a cpu_id row equal to Get_OrganonId and an app_name row, the result is 3.
    ''' </summary>
    Private Function Rd_AppTbl() As Integer 'Function to read the application table
        Dim conn As New SQLiteConnection(StdDirSqlite)
        Dim comm As New SQLiteCommand
        Dim app_val As String = ""
        Dim app_id As String = ""
        Dim app_int As Integer
        Dim reader As SQLiteDataReader
        Dim sSQL As String
        Dim AppCnt As Integer = 0
        ' The machine id is read once, so every cpu_id row is compared against the same value.
        Dim cpuID As String = Get_OrganonId()

        sSQL = "SELECT * FROM AppTbl "
        conn.Open()
        comm.CommandText = sSQL
        comm.Connection = conn
        reader = comm.ExecuteReader()
        While reader.Read
            app_id = CheckDBNull(reader("app_id"), enumObjectType.StrType)
            app_val = CheckDBNull(reader("app_val"), enumObjectType.StrType)
            app_int = CheckDBNull(reader("app_int"), enumObjectType.StrType)
            If app_id = "user" Then
                ' The label shows the stored user even when it is "N/A"; only the count skips that
                ' value.
                LblUser.Text = app_val
                ' AppCnt counts passed checks: a user set, a matching cpu_id and an app_name
                ' containing "RENTADOR"; a duplicate row for one key counts again.
                If app_val <> "N/A" Then AppCnt += 1
            End If
            If app_id = "cpu_id" Then
                If cpuID = app_val Then AppCnt += 1
            End If
            If app_id = "app_name" Then
                If app_val.Contains("RENTADOR") Then AppCnt += 1
            End If
            If app_id = "min_fd" Then
                MinFoods = app_int
            End If
            If app_id = "max_fd" Then
                MaxFoods = app_int
            End If
            If app_id = "step1_fd" Then
                Step1_fd = app_int
            End If
            If app_id = "step2_fd" Then
                Step2_fd = app_int
            End If

        End While
        conn.Close()
        Return AppCnt
    End Function 'End of Rd_AppTbl

    ''' <summary>
    ''' Returns app_val of the last app_name row, "" when there is none, and a fixed error text when
    ''' any step raises, because On Error jumps to err_.
    ''' </summary>
    Private Function Get_AppName() As String

        Dim Conn As New SQLiteConnection(StdDirSqlite)
        Dim Comm As New SQLiteCommand
        Dim Reader As SQLiteDataReader
        Dim sSQL As String
        Dim AppName As String = ""
        On Error GoTo err_

        sSQL = "SELECT * FROM AppTbl WHERE app_id='app_name'"
        Conn.Open()
        Comm.CommandText = sSQL
        Comm.Connection = Conn
        Reader = Comm.ExecuteReader()
        While Reader.Read
            AppName = CheckDBNull(Reader("app_val"), enumObjectType.StrType)
        End While
        Conn.Close()
        ' Returning here keeps the success path from running into the err_ label.
        Return AppName

err_:
        Conn.Close()
        Return "Error in AppName"

    End Function 'End of Get_AppName

    ''' <summary>
    ''' Tries each drive root in the order GetLogicalDrives gives and returns the first that has an
    ''' "avlos" folder, e.g. "C:\" gives "C:\avlos". Returns "N/A" when no drive has one.
    ''' </summary>
    Public Function Look4Dir() As String
        Dim dDrives() As String
        Dim LocalDir As String

        dDrives = System.IO.Directory.GetLogicalDrives
        For Each LocalDir In dDrives
            ' The function's own name serves as the local that holds each candidate path.
            Look4Dir = LocalDir + "avlos"
            If System.IO.Directory.Exists(Look4Dir) = True Then
                Return Look4Dir
            End If
        Next LocalDir

        Return "N/A"

    End Function

#End Region

#Region "Nutrition"

    ''' <summary>
    ''' Shows the count from Rd_Jalrolia_License, then adds Rd_Foods(i, 0, Lang) for group numbers
    ''' 10 to 23 to a freshly cleared LstGroups.
    ''' </summary>
    Public Function NutriGroups() As Integer
        Dim RetGroups As New FoodType
        LstGroups.Items.Clear()
        Dim AppNofLcns As Integer = Rd_Jalrolia_License()
        Me.TxtLicense.Text = AppNofLcns.ToString

        ' A count of zero or below disables the app, leaves only BtnLicense enabled and stops
        ' before any group is loaded, so LstGroups stays empty.
        If AppNofLcns <= 0 Then
            Enable_app(False)

            MessageBox.Show(RM.GetString("D_Load_0004"), RM.GetString("D_caption0001"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Me.BtnLicense.Enabled = True
            Exit Function
        End If

        ' A count of 1 to 4 only warns; the groups are still loaded.
        If AppNofLcns < 5 Then
            MessageBox.Show(RM.GetString("D_Load_0005"), RM.GetString("D_caption0001"), _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


        End If

        ' This gives fourteen entries whose list position equals group number minus 10;
        ' Load_Therapeutics selects groups by that rule.
        For i = 10 To 23
            RetGroups = Rd_Foods(i, 0, Lang) 'Change 20110805

            LstGroups.Items.Add(RetGroups)

        Next i

    End Function

#End Region

    ''' <summary>
    ''' The two buttons stay disabled while groups load. An input problem restores five buttons and
    ''' stops; otherwise the groups load, an optional delay runs, and the two buttons come back.
    ''' </summary>
    Private Sub BtnSlct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSlct.Click

        Me.BtnSlct.Enabled = False
        Me.BtnStart.Enabled = False

        ' Only a positive result from ChkInputFields counts as a problem; zero or below proceeds.
        If ChkInputFields() > 0 Then
            MessageBox.Show(RM.GetString("BtnSlct_0001"), RM.GetString("D_caption0001"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.BtnSlct.Enabled = True
            Me.BtnStart.Enabled = True
            Me.BtnSaveTherapy.Enabled = True
            Me.BtnRestoreTherapy.Enabled = True
            Me.BtnPrsnData.Enabled = True
            Exit Sub
        End If

        NutriGroups()

        If ChkBxDelay.Checked Then
            Wait4()
        End If

        ' Pending window messages are processed so the form repaints before the buttons are
        ' enabled again.
        My.Application.DoEvents()
        Me.BtnSlct.Enabled = True
        Me.BtnStart.Enabled = True

    End Sub

    ''' <summary>
    ''' The number box is only visible while the delay box is checked, the same condition under
    ''' which BtnSlct_Click calls Wait4.
    ''' </summary>
    Private Sub ChkBxDelay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxDelay.CheckedChanged

        If Me.ChkBxDelay.Checked = True Then
            Me.NumUpDn.Visible = True
        Else
            Me.NumUpDn.Visible = False
        End If

    End Sub

#Region " PERSONAL DATA"

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.LblDT.Text = Now.ToLongDateString & "  " & Now.ToLongTimeString
        ' Once the minute number passes StartMinute, the button is hidden. Nothing here shows it
        ' again, so after 59 wraps to 0 it stays hidden.
        If StartMinute < Now.Minute Then
            Me.BtnRegisterMe.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the path chosen in the save dialog, or "" when cancelled. The file holds "type=d41",
    ''' a blank line, then one numbered line per discarded food. The default name is
    ''' first_last_date.d41, and StrOutFl, when given, replaces the Therapy folder as the start
    ''' folder.
    ''' </summary>
    Private Function WriteTherapy(Optional ByVal StrOutFl As String = "") As String

        Dim saveFileDialog1 As New SaveFileDialog()

        Dim AllTxt As String
        Dim LbLst As New ListBox

        Dim LastDir As String = Application.StartupPath & "\Therapy"
        ' Today turns into current-culture short-date text; slashes become underscores so they are
        ' not read as path separators, e.g. d/m/yyyy becomes d_m_yyyy.
        Dim DateNName As String = Today
        DateNName = DateNName.Replace("/", "_")
        If Not Directory.Exists(LastDir) Then
            Directory.CreateDirectory(LastDir)
        End If

        Dim StrFl As String = ""
        Dim StrExtn As String = ""
        Dim StrType As String = ""

        StrExtn = ".d41"
        StrType = "type=d41"
        Dim StrStart As String
        ' MyName is used only when both names are empty; a last name L alone gives "_L".
        If W_FName = "" And W_LName = "" Then
            StrStart = "MyName"
        Else
            StrStart = W_FName & "_" & W_LName
        End If

        saveFileDialog1.FileName = StrStart & "_" & DateNName & StrExtn

        If StrOutFl = "" Then
            saveFileDialog1.InitialDirectory = LastDir
        Else
            saveFileDialog1.InitialDirectory = StrOutFl
        End If

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then

            StrFl = saveFileDialog1.FileName
            ' A StreamWriter opened on a path overwrites any existing file there.
            Dim tw As StreamWriter = New StreamWriter(StrFl)

            tw.WriteLine(StrType)
            tw.WriteLine("")
            '---------------- Strip the marks from the discarded foods
            For i = 0 To Me.LstDiscard.Items.Count - 1
                ' Marks are stripped and entries left empty are skipped, so numbering has no gaps.
                AllTxt = Me.LstDiscard.Items(i).replace("*", "").trim
                If AllTxt.Length > 0 Then
                    LbLst.Items.Add(AllTxt)
                End If
            Next i

            '----------------------------------------------------------
            For i = 0 To LbLst.Items.Count - 1
                ' Lines look like "1. Rice". ReadTherapy splits on "." and accepts exactly two
                ' parts, so only names without periods read back.
                tw.WriteLine((i + 1).ToString & ". " & LbLst.Items.Item(i))
            Next i
            tw.Close()
        End If
        Return StrFl
    End Function 'End of Write Therapeutics

#End Region

#Region "Restore Therapy"

    ''' <summary>
    ''' Returns False on a name mismatch or a bad format, otherwise True. Foods from the file are
    ''' appended to LstDiscard and the chosen folder is remembered. Files last written more than 25
    ''' days ago only raise a warning.
    ''' </summary>
    Private Function ReadTherapy(Optional ByVal StrFl As String = "") As Boolean

        Dim NutriName As String
        Dim DelNutriName As String
        Dim Lst0(4) As String

        Dim openFileDialog1 As New OpenFileDialog()
        Dim StrFlToOpen As String = ""
        MsgBox(RM.GetString("D_Load_0006"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "RENTADOR")
        Dim LastDir As String = My.Settings.LastDir
        If String.IsNullOrEmpty(LastDir) Then
            LastDir = Application.StartupPath
        End If
        openFileDialog1.Filter = "All RENTADOR Files (d41)|*.d41"
        openFileDialog1.FilterIndex = 1
        If StrFl = "" Then
            openFileDialog1.InitialDirectory = LastDir
        Else
            openFileDialog1.InitialDirectory = StrFl
        End If

        If openFileDialog1.ShowDialog() = DialogResult.OK Then

            StrFlToOpen = openFileDialog1.FileName
        End If

        ' The test is on the whole path, not just the file name. With both names empty,
        ' Contains("") is True, so any path passes.
        If Not (StrFlToOpen.Contains(W_FName) And StrFlToOpen.Contains(W_LName)) Then

            MessageBox.Show(RM.GetString("F_Load_02") & W_LName & " " & W_FName, "RENTADOR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return (False)
        End If

        If File.Exists(StrFlToOpen) Then
            Dim TextLine As String

            Dim st As StreamReader = New StreamReader(StrFlToOpen)
            Dim dInfo As New System.IO.FileInfo(StrFlToOpen)
            ' DateDiff counts calendar days, so 26 days warns and 25 does not; loading continues
            ' either way.
            Dim WO2P As Integer = DateDiff(DateInterval.Day, dInfo.LastWriteTime, Now.Date)

            If WO2P > 25 Then
                MessageBox.Show(RM.GetString("F_Load_01"), "RENTADOR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Dim Type0 As String = st.ReadLine()

            If Type0 <> "type=d41" Then
                MessageBox.Show(RM.GetString("D_Load_0007"), "RENTADOR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                st.Close()
                Return False
            End If

            ' The first read skips the blank line WriteTherapy puts after the type line; the
            ' second fetches the first item.
            TextLine = st.ReadLine()
            TextLine = st.ReadLine()
            ' ReadLine returns Nothing at end of file, which VB compares equal to "", so the loop
            ' ends at a blank line or at the end.
            While TextLine <> ""
                ' "3. Rice" splits to "3" and " Rice", and the second part is trimmed to "Rice".
                ' Any other number of parts aborts, keeping the items already added.
                Lst0 = Split(TextLine, ".")
                If Lst0.Length <> 2 Then
                    MessageBox.Show(RM.GetString("D_Load_0007") & vbCrLf & StrFlToOpen & vbCrLf, "RENTADOR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    st.Close()
                    Return False
                End If
                DelNutriName = Lst0(1).Trim
                Me.LstDiscard.Items.Add(DelNutriName)
                TextLine = st.ReadLine()
            End While
            st.Close()
            ' The count covers the whole list, including items that were there before this file.
            Me.TxtDscrdCnt.Text = Me.LstDiscard.Items.Count
        End If
        ' Stores the chosen file's folder; it is read back as LastDir on the next call.
        If StrFlToOpen <> "" Then My.Settings.LastDir = Path.GetDirectoryName(StrFlToOpen)
        ' Settings are saved even when no file was chosen; LastDir then keeps its old value.
        My.Settings.Save()
        Return True
    End Function

#End Region

#Region "Personal data"

    ''' <summary>
    ''' Rewrites the personal text and the two food lists, and leaves in IFounded how many fields
    ''' differ from the stored copies, updating the copies. Calling it twice with unchanged data
    ''' gives 0 the second time.
    ''' </summary>
    Function FillPrsData() As Boolean

        Dim Index As Integer
        Dim str_PrD As String
        Dim NutName As String
        Dim NutNo_Val As String
        Dim AllTxt() As String
        Dim counter As Integer

        ' IFounded lives on the form and restarts at zero on each call.
        IFounded = 0   ' Initialize Counter

        Me.Foods2bInDLst.Items.Clear()
        Me.FoodNotInDLst.Items.Clear()

        '-------------------------------------------------

        If W_FName <> OLD_FName Then
            IFounded += 1
            OLD_FName = W_FName
        End If

        Me.RTxtPersonal.Clear()
        str_PrD = W_FName & vbCrLf
        Me.RTxtPersonal.AppendText("First Name : " & str_PrD)

        '-------------------------------------------------
        If W_LName <> OLD_LName Then
            IFounded += 1
            OLD_LName = W_LName
        End If
        str_PrD = W_LName & vbCrLf
        Me.RTxtPersonal.AppendText("Last Name : " & str_PrD)
        '-------------------------------------------------
        If W_Sex <> OLD_Sex Then
            IFounded += 1
            OLD_Sex = W_Sex
        End If
        If W_Sex = 1 Then
            str_PrD = " Mail" & vbCrLf
        Else
            str_PrD = " Femail" & vbCrLf
        End If
        Me.RTxtPersonal.AppendText("Sex : " & str_PrD)
        '-------------------------------------------------
        If (W_Hght - OLD_Hght > 10) Or (OLD_Hght - W_Hght > 10) Then
            IFounded += 1
            OLD_Hght = W_Hght
        End If
        str_PrD = W_Hght & " cm" & vbCrLf
        Me.RTxtPersonal.AppendText("Hight : " & str_PrD)
        '-------------------------------------------------
        If (W_Weight - OLD_Weight > 10) Or (OLD_Weight - W_Weight > 10) Then
            IFounded += 1
            OLD_Weight = W_Weight
        End If
        str_PrD = W_Weight & " Kgr" & vbCrLf
        Me.RTxtPersonal.AppendText("Weight : " & str_PrD)
        '-------------------------------------------------
        If (W_YY <> OLD_YY) Or (W_MM <> OLD_MM) Or (W_DD <> OLD_DD) Then
            IFounded += 1
            OLD_YY = W_YY
            OLD_MM = W_MM
            OLD_DD = W_DD
        End If
        str_PrD = W_YY & "-" & W_MM & "-" & W_DD & vbCrLf
        Me.RTxtPersonal.AppendText("Date of birth : " & str_PrD)
        '-------------------------------------------------
        str_PrD = vbCrLf
        Me.RTxtPersonal.AppendText(str_PrD)
        '-------------------------------------------------

        str_PrD = "EATING BEHAVIOR" & vbCrLf
        Me.RTxtPersonal.AppendText(str_PrD)
        '------------------

        If W_Modalities.Items.Count <> OLD_Modalities.Items.Count Then
            IFounded += 1
            OLD_Modalities.Items.Clear()
        End If
        For i = 0 To W_Modalities.Items.Count - 1


            NutName = W_Modalities.Items.Item(i).ToString

            ' The last two characters are cut, then trimmed, so "Milk >" becomes "Milk" in
            ' FoodNotInDLst, and a "<" ending goes to Foods2bInDLst the same way.
            If NutName.EndsWith(">") Then
                NutNo_Val = NutName.Substring(0, NutName.Length - 2)
                NutNo_Val = NutNo_Val.Trim
                FoodNotInDLst.Items.Add(NutNo_Val)
            ElseIf NutName.EndsWith("<") Then
                NutNo_Val = NutName.Substring(0, NutName.Length - 2)
                NutNo_Val = NutNo_Val.Trim
                Foods2bInDLst.Items.Add(NutNo_Val)
            End If


            ' FindStringExact matches a whole item, ignoring case, so only the same item counts as
            ' already known.
            Index = OLD_Modalities.FindStringExact(NutName)

            If Index = -1 Then
                IFounded += 1
                OLD_Modalities.Items.Add(NutName)

            End If

            ' Every item is written as stored, markers included.
            str_PrD = W_Modalities.Items.Item(i).ToString & vbCrLf
            Me.RTxtPersonal.AppendText(str_PrD)
        Next

    End Function 'End Sub of Fill Personal Data

#End Region

    ''' <summary>
    ''' Compares yyyy-MM-dd text, which sorts like dates, against a cutoff 30 days before today. An
    ''' update exactly 30 days old equals the cutoff and returns True; 31 days returns False.
    ''' </summary>
    Public Function CompDates(ByVal DateUpdt As String) As Boolean
        Dim datestring As String = DateTime.Today.AddDays(-30).ToString("yyyy-MM-dd")

        If datestring > DateUpdt Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Joins the discarded foods with a leading "_" each ("Milk", "Rice" gives "_Milk_Rice") and
    ''' stores them with today's date in that PData row. Returns True once the update runs, even if
    ''' no row matches; a raised error shows a message and returns False.
    ''' </summary>
    Function UpDateTherapeutics(ByVal PersonId As Integer) As Boolean
        Dim Str1 As String = ""
        Dim Conn As New SQLiteConnection(StdDirSqlite)
        Dim Comm As New SQLiteCommand
        Dim NowDate As Date = Date.Today
        On Error GoTo err_
        Dim UpDateStr As Boolean = False
        Dim DateLastUpDate As String = NowDate.ToString("yyyy-MM-dd")
        Dim sSQL As String

        For i As Integer = 0 To Me.LstDiscard.Items.Count - 1
            ' The leading underscore makes the first part empty when Load_Therapeutics splits the
            ' string, and that loop skips empty parts.
            Str1 = Str1 & "_" & Me.LstDiscard.Items(i)
        Next

        sSQL = "UPDATE PData SET "
        sSQL = sSQL & "DateUpdt= @DateUpdt ,"
        sSQL = sSQL & " Therapy=@Therapy "
        sSQL = sSQL & " WHERE PDid=@PDid"

        Conn.Open()
        Comm.Connection = Conn
        Comm.CommandText = sSQL
        Comm.Parameters.AddWithValue("@DateUpdt", DateLastUpDate)
        Comm.Parameters.AddWithValue("@Therapy", Str1)
        Comm.Parameters.AddWithValue("@PDid", PersonId)
        Comm.ExecuteNonQuery()

        UpDateStr = True
        ' Jumping to exit_ skips the error handler on success.
        GoTo exit_
err_:
        MessageBox.Show("" & Err.Number & "  " & Err.Description)
        Conn.Close()
        Return UpDateStr
exit_:
        Conn.Close()
        Return UpDateStr
    End Function 'End Sub of Write Therapeutics


    ''' <summary>
    ''' Returns Renewal when nothing is stored or the date fails CompDates. Otherwise it replays the
    ''' stored foods in two paced passes: by group as numbered placeholders, then alphabetically by
    ''' name. Each food is first checked with Rd_PatchVal, and the run stops with UnTouched when
    ''' that check fails.
    ''' </summary>
    Function Load_Therapeutics(ByVal PersonId As Integer) As Integer
        Dim dateNow As DateTime
        Dim cntr As Integer
        Dim MyLstTrp() As String
        Dim DateLastUpDate As String
        Dim FoundDateUpdt As Boolean
        Dim conn As New SQLiteConnection(StdDirSqlite)
        Dim comm As New SQLiteCommand
        Dim FirstAl As New FoodType
        Dim FirstAlergen As New FoodType
        Dim Allergen As New FoodType
        Dim AllergensFirstList As New List(Of FoodType)()
        Dim IdList As New List(Of Integer)()
        Dim ItemList As New List(Of Integer)()
        Dim nameList As New List(Of String)()
        Dim AbsoluteFoodId As Integer
        Dim Gp As Integer
        Dim GrpIdx As Integer
        Dim i As Integer
        Dim CurrentCount As Integer

        Dim reader As SQLiteDataReader
        Dim sSQL As String
        Dim StrPatient As String
        Dim sSql1 As String
        Dim DateUpdt As String
        Dim TrapSQL As String
        Dim AllergIDTyp As New FoodType
        Dim FirstGrAl As New FoodType

        Dim LstBox As New ListBox

        sSQL = "SELECT DateUpdt,Therapy FROM PData WHERE PDid=@PDid"
        conn.Open()
        comm.CommandText = sSQL
        comm.Connection = conn
        comm.Parameters.AddWithValue("@PDid", PersonId)

        reader = comm.ExecuteReader()
        ' Only the first matching row is read.
        reader.Read()
        DateUpdt = CheckDBNull(reader("DateUpdt"), enumObjectType.StrType)
        TrapSQL = CheckDBNull(reader("Therapy"), enumObjectType.StrType)
        conn.Close()

        ' Returns Renewal when there is nothing to restore or the record is more than 30 days old,
        ' UnTouched when stopped by the patch check, Completion when finished.
        If IsNothing(TrapSQL) Or TrapSQL = "N/A" Then
            Return TestPatch.Renewal
        End If

        FoundDateUpdt = CompDates(DateUpdt)
        If FoundDateUpdt = False Then
            Return TestPatch.Renewal
        End If

        If Not IsNothing(TrapSQL) Then
            ' "_Milk_Rice" splits to "", "Milk" and "Rice"; the empty part is skipped below.
            MyLstTrp = TrapSQL.Split("_")

            If MyLstTrp.Length > 0 Then
                ' Each pass advances the bar once per food, so two passes fit in twice the part
                ' count: 3 parts give a maximum of 6 for at most 4 steps.
                Me.PrgrsBar.Maximum = 2 * (MyLstTrp.Length)

                For i = 0 To MyLstTrp.Length - 1
                    If MyLstTrp(i) <> "" Then
                        FirstAl = Rd_Foods_ByName(MyLstTrp(i), Lang)
                        ' Repeated titles are dropped, and each group id is kept once; sorting
                        ' visits groups in ascending order.
                        If Not nameList.Contains(FirstAl.title) Then  'List of All allergens
                            nameList.Add(FirstAl.title)
                            AllergensFirstList.Add(FirstAl) 'all allergens to be included in the therapy
                            If Not IdList.Contains(FirstAl.GroupId) Then
                                IdList.Add(FirstAl.GroupId)
                            End If

                        End If
                    End If
                Next

            Else
                Return TestPatch.Renewal
            End If
            IdList.Sort()

            ' Selecting index GroupId - 10 below matches these positions only when LstGroups was
            ' empty before this loop.
            For i = 10 To 23
                FirstGrAl = Rd_Foods(i, 0, Lang)
                LstGroups.Items.Add(FirstGrAl)
            Next i

            LstDiscard.Sorted = False
            For Gp = 0 To IdList.Count - 1
                WaitSec(2)
                GrpIdx = IdList(Gp) - 10
                Me.LstGroups.SelectedIndex = GrpIdx

                Me.LstFoods.Items.Clear()  'Clear foods From LstFoods

                Me.TxtCnt.Text = 0  'Clear Txt of Counter

                AllergIDTyp = Me.LstGroups.SelectedItem

                cntr = Count_Group(AllergIDTyp.GroupId)

                ' Items 1 to cntr - 1 are the group's foods, so cntr - 1 of them are listed; item
                ' 0 is the group entry.
                For i = 1 To cntr - 1
                    Allergen = Rd_Foods(AllergIDTyp.GroupId, i, Lang)
                    Wait_dSec(1)
                    Me.LstFoods.Items.Add(Allergen)
                Next
                Me.TxtCnt.Text = (cntr - 1).ToString  'Write  Counter

                ' LstBox gathers the titles of all groups in alphabetical order for the second
                ' pass.
                LstBox.Sorted = True  'Order List ascending Aplha



                ' Walking backwards keeps the remaining indexes valid after RemoveAt.
                For m = AllergensFirstList.Count - 1 To 0 Step -1
                    FirstAlergen = AllergensFirstList(m)
                    If FirstAlergen.GroupId = (GrpIdx + 10) Then 'A Group to treat
                        LstBox.Items.Add(FirstAlergen.title) 'Alpha ordered list of Allergen foods of the Group

                        CurrentCount = CurrentCount + 1
                        If Me.PrgrsBar.Maximum >= CurrentCount Then
                            Me.PrgrsBar.Value = CurrentCount
                        End If

                        ' The placeholder number is LstBox's running count across all groups, so
                        ' the third food found gives "3.  ________".
                        Me.LstDiscard.Items.Add(LstBox.Items.Count.ToString & ".  ________")

                        Me.LstDiscard.SelectedIndex = Me.LstDiscard.Items.Count - 1 'Point to the last element
                        AllergensFirstList.RemoveAt(m)
                        For j = 0 To LstFoods.Items.Count - 1
                            Me.LstFoods.SelectedIndex = j

                        Next
                        ' A patch value below Patch_Val adds one to PCnt and returns UnTouched at
                        ' once, leaving the lists as they are; otherwise PCnt goes back to 0.
                        If Rd_PatchVal() < Patch_Val Then
                            PCnt += 1
                            Return TestPatch.UnTouched  'To be Patched
                        End If

                        PCnt = 0
                    End If

                Next

            Next
            conn.Close()

            ' With every group done, the licence count is passed to Subtract_Jalrolia_License and
            ' its result is shown. The lists are then cleared, and LstDiscard is sorted again for
            ' the second pass.
            NofLcns = Rd_Jalrolia_License()
            Me.TxtLicense.Text = Subtract_Jalrolia_License(NofLcns).ToString
            Me.LstFoods.Items.Clear()
            Me.LstDiscard.Items.Clear()
            Me.LstDiscard.Sorted = True
            Me.LstGroups.Items.Clear()
            Me.TxtCnt.Text = ""

            WaitSec(2)

            ' The second pass adds the titles alphabetically, one per second, with the same patch
            ' check before each. The discarded count follows i + 1.
            For i = 0 To LstBox.Items.Count - 1
                Dim AllergItm As String = LstBox.Items.Item(i)
                CurrentCount = CurrentCount + 1
                If Me.PrgrsBar.Maximum >= CurrentCount Then
                    Me.PrgrsBar.Value = CurrentCount
                End If

                If Rd_PatchVal() < Patch_Val Then
                    PCnt += 1
                    Return TestPatch.UnTouched  'To be Patched
                End If
                PCnt = 0
                WaitSec(1)
                Me.LstDiscard.Items.Add(AllergItm)
                Me.TxtDscrdCnt.Text = (i + 1).ToString

                Me.LstDiscard.SelectedIndex = Me.LstDiscard.Items.Count - 1

            Next

            ' The patch label is hidden only after every food has been added.
            Me.LblPatch.Visible = False
        Else
            MsgBox("Error: " & Err.Description)
            conn.Close()
            Return TestPatch.Errror
        End If

        Return TestPatch.Completion
    End Function


End Class
