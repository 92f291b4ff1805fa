' Edits person records kept in the SQLite table PData, each with a list of eating-behaviour items
' chosen from a Foods table in the language W_Lang (1, 2 or 3). Form data moves through
' module-level W_ values: GetValues copies the controls into them, SetValues copies them back,
' Load_Form_Persons fills them from one PData row, and InsertPerson and UpDatePerson write them
' out. Two flags drive the buttons. InsIndex marks a new entry, started by BtnIns or by typing a
' last name's first letter. UpDateIndex marks an edit, and most change handlers set it. BtnUpDt
' inserts when InsIndex is set, otherwise it updates CurrentPerson, and BtnCancel reloads the
' stored row.
Imports System.Resources

Public Class FrmPerson

    ''' <summary>
    ''' True while the shown person has changes that are not saved. Most change handlers set it, and
    ''' a save, a load or a cancel clears it. BtnExit refuses to close while it is set.
    ''' </summary>
    Dim UpDateIndex As Boolean
    ''' <summary>
    ''' True while the form holds a new person that is not yet inserted. While it is set, BtnUpDt
    ''' inserts instead of updating, and picking another person in LstPersons does not overwrite the
    ''' fields.
    ''' </summary>
    Dim InsIndex As Boolean
    Dim CmpEponimia_Currency As Integer

    ''' <summary>
    ''' Connection for the PData reads and writes, using the string set in Load. Each operation
    ''' opens it and closes it again, so no method may leave it open.
    ''' </summary>
    Dim SQLconnect As New SQLite.SQLiteConnection
    Dim SQLiteCommand As SQLite.SQLiteCommand

    ''' <summary>
    ''' The person picked in LstPersons or just inserted. Its id selects the row that BtnUpDt
    ''' updates and BtnDel deletes.
    ''' </summary>
    Dim CurrentPerson As PersonType
    Dim CurentName As String

    ' Create a resource manager for the language that has currently been set
    Private RM As New ResourceManager("LanroTo.resources", GetType(FrmPerson).Assembly)


    ''' <summary>
    ''' Any key released while the form has focus arrives here, because KeyPreview is set in Load.
    ''' Keypad plus and minus add or remove a behaviour item. Escape clears the edit flag.
    ''' </summary>
    Private Sub FrmPerson_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                UpDateIndex = False
            Case Windows.Forms.Keys.Enter
                If UpDateIndex Then
                End If
            Case Windows.Forms.Keys.Add
                BtnAddItem_Click(Nothing, EventArgs.Empty)
            Case Windows.Forms.Keys.Subtract
                BtnRmveItem_Click(Nothing, EventArgs.Empty)
            ' Every other key, navigation keys included, counts as an edit. It enables BtnUpDt and
            ' disables insert and delete until a save or a cancel.
            Case Else
                UpDateIndex = True
                BtnUpDt.Enabled = True
                BtnIns.Enabled = False
                BtnDel.Enabled = False
        End Select
    End Sub

    Private Sub FrmPerson_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Purpose: Move the Form to Center Screen
        ' Use a Rectangle structure for storing the image of the screen
        Dim screen As Rectangle
        ' System information object
        screen = System.Windows.Forms.SystemInformation.WorkingArea
        ' Create Variables for the X and Y Coordinates
        Dim x As Integer
        ' Worked example: a working area 1920 wide with a form 800 wide gives x = 0 + (1920 - 800)
        ' / 2 = 560. The division gives a Double, which is rounded into the Integer.
        Dim y As Integer
        ' Calculate X
        x = screen.Left + (screen.Width - Me.Width) / 2
        ' Calculate Y
        y = screen.Top + (screen.Height - Me.Height) / 2
        ' Set the Location Property of the form object - on top of form center sccreen
        Me.Location = New Point(x, y)

        ' Set the maximize box to false
        Me.MaximizeBox = False
        ' Ensure that this form get's the KeyDown event
        Me.KeyPreview = True

        ' The year, month and day lists must be filled before SetValues selects entries in them.
        ' Their SelectedIndex changes also fire the change handlers, which mark an edit pending.
        ' BtnUpDt is turned off again further down.
        Years()
        Months()
        Days()
        Me.RBtnMale.Checked = True

        ' Last names and the search text are upper-cased as they are typed, so saved names and
        ' search patterns share one case.
        Me.TxtLName.CharacterCasing = CharacterCasing.Upper
        Me.TxtSlct.CharacterCasing = CharacterCasing.Upper

        SetValues()

        ' SQLconnect uses StdDirCon, a database file in the startup folder. The food reads build
        ' their own connections from StdDirSqlite instead.
        W_dbFiles = Application.StartupPath & "\Foods.db3"
        StdDirCon = "Data Source=" & W_dbFiles & ";New=True;Compress=True;Synchronous=Off;Password=DB_PASSWORD_PLACEHOLDER"

        Me.SQLconnect.ConnectionString = StdDirCon
        Me.BtnUpDt.Enabled = False

        Me.RBtn3.Checked = True

        Fill_CmbFoodGroups()
        ' Selecting the first entry, the all-foods entry, fires CmbFdGrps_SelectedIndexChanged,
        ' which already fills LstFoods. The next call then adds nothing, because Rd_AllFoods skips
        ' titles already listed, and returns only the count.
        Me.CmbFdGrps.SelectedIndex = 0
        Me.TxtFdCnt.Text = Rd_AllFoods(W_Lang).ToString
        Me.RBttn1.Checked = True

        Me.ChkBxHanker.Checked = False

    End Sub
    ''' <summary>
    ''' Lists years from the current one back 90 years, which makes 91 entries. Index 10 is the
    ''' default, ten years before the current year, and ClearValues uses the same index.
    ''' </summary>
    Public Function Years() As Integer
        Dim i As Integer
        Dim currentyear As Integer = Now.Year

        For i = currentyear To currentyear - 90 Step -1
            CmbYear.Items.Add(i)
        Next

        Me.CmbYear.SelectedIndex = 10
    End Function
    ''' <summary>
    ''' Fills CmbMonth with "01" to "12". W_MIdx is an index into this list, so 0 means January.
    ''' </summary>
    Public Function Months() As Integer
        Dim aitioi As Long
        Dim mexri As Long
        Dim proskollisi As String

        aitioi = 1
        mexri = 12

        Do While (aitioi <= mexri)
            proskollisi = aitioi.ToString.PadLeft(2, "0")
            CmbMonth.Items.Add(proskollisi)
            aitioi = aitioi + 1
        Loop
        CmbMonth.SelectedIndex = 0
    End Function
    ''' <summary>
    ''' Rebuilds CmbDate for the selected month and year. The month comes from the "01"–"12" text
    ''' converted to a number. Example: month "02" in a year divisible by 4 gives 29 entries, "01"
    ''' to "29". Run before any month is listed, the month reads as 0 and falls to 30 days.
    ''' </summary>
    Public Function Days() As Integer
        Dim j As Integer
        Dim mimeraftin As Integer

        Dim proskollisi As String

        Dim mina As Integer = CmbMonth.SelectedItem
        Dim xroniait As Integer = CmbYear.SelectedItem
        Dim mera As Integer = CmbDate.SelectedIndex

        CmbDate.Items.Clear()

        Select Case mina
            Case 1, 3, 5, 7, 8, 10, 12
                mimeraftin = 31
            Case 2
                If xroniait Mod 4 = 0 Then  'periptwsh diaerimatikou
                    mimeraftin = 29
                Else
                    mimeraftin = 28
                End If
            Case Else
                mimeraftin = 30
        End Select

        For j = 1 To mimeraftin
            proskollisi = j.ToString.PadLeft(2, "0")
            CmbDate.Items.Add(proskollisi)
        Next
        ' The chosen day stays, or the month's last day where the month is shorter.
        CmbDate.SelectedIndex = Math.Min(Math.Max(mera, 0), mimeraftin - 1)

    End Function
    ''' <summary>
    ''' Counts the empty required fields, from 0 to 5: last name, first name, height, weight and the
    ''' behaviour list. BtnExit asks for confirmation when the count is above 0.
    ''' </summary>
    Public Function CheckFields() As Integer
        Dim Pranon As Integer

        If Me.TxtLName.Text = "" Then
            Pranon = Pranon + 1
        End If
        If Me.TxtFName.Text = "" Then
            Pranon = Pranon + 1
        End If

        If Me.TxtHght.Text = "" Then
            Pranon = Pranon + 1
        End If
        If Me.TxtWeight.Text = "" Then
            Pranon = Pranon + 1
        End If

        If Me.LstEatBehv.Items.Count = 0 Then
            Pranon = Pranon + 1
        End If

        Return (Pranon)
    End Function
    ''' <summary>
    ''' Copies the controls into the W_ values, including the list indices that InsertPerson and
    ''' UpDatePerson store as MMidx and DDidx. Sex is 1 for male and 0 otherwise. The result is
    ''' never set, so it is always 0.
    ''' </summary>
    Public Function GetValues() As Integer
        W_LName = Me.TxtLName.Text
        W_FName = Me.TxtFName.Text
        W_Hght = Me.TxtHght.Text
        W_Weight = Me.TxtWeight.Text

        W_YY = Me.CmbYear.Text
        W_YIdx = Me.CmbYear.SelectedIndex
        W_MM = Me.CmbMonth.Text
        W_MIdx = Me.CmbMonth.SelectedIndex
        W_DD = Me.CmbDate.Text
        W_DIdx = Me.CmbDate.SelectedIndex

        If Me.RBtnMale.Checked Then  'male or female
            W_Sex = 1
        Else
            W_Sex = 0
        End If

        W_Sxolio = Me.TxtSxolio.Text

        ' W_Modalities is rebuilt from the list, not appended to, so repeated calls give no
        ' duplicates.
        W_Modalities.Items.Clear()
        For i = 0 To Me.LstEatBehv.Items.Count - 1
            W_Modalities.Items.Add(Me.LstEatBehv.Items.Item(i).ToString)

        Next
        Call Cnt_EatBhvr()

    End Function
    ''' <summary>
    ''' Counts the behaviour items whose text contains "&gt;" and those that contain "&lt;", and
    ''' puts both counts into the W_ values and the two count boxes. An item is tested for "&gt;"
    ''' first, so "&lt;" counts only items without "&gt;". Items marked "-" count in neither. The
    ''' result is the "&lt;" count.
    ''' </summary>
    Public Function Cnt_EatBhvr() As Integer
        Dim xp As Integer
        Dim xm As Integer
        Dim i As Integer

        xp = 0
        xm = 0

        ' An empty list returns 0 here, with both counts and both count boxes at 0.
        If Me.LstEatBehv.Items.Count = 0 Then
            W_EatBhvrMns = 0
            Me.TxtEBCntMinus.Text = 0
            W_EatBhvrPls = 0
            Me.TxtEBCntPlus.Text = 0
            Return 0
        End If

        For i = 0 To Me.LstEatBehv.Items.Count - 1
            If Me.LstEatBehv.Items.Item(i).Contains(">") Then
                xp = xp + 1
            Else
                If Me.LstEatBehv.Items.Item(i).Contains("<") Then
                    xm = xm + 1
                End If
            End If
        Next i


        W_EatBhvrMns = xm
        Me.TxtEBCntMinus.Text = xm
        W_EatBhvrPls = xp
        Me.TxtEBCntPlus.Text = xp

        Return xm

    End Function
    ''' <summary>
    ''' Copies the W_ values into the controls, which fires their change handlers. The year is
    ''' matched by value, so a W_YY that is not listed leaves the year as it was. Month and day are
    ''' set by index and must fall inside their lists.
    ''' </summary>
    Public Function SetValues() As Integer
        Dim i As Integer

        Me.TxtLName.Text = W_LName
        Me.TxtFName.Text = W_FName
        Me.TxtHght.Text = W_Hght
        Me.TxtWeight.Text = W_Weight

        For i = 0 To Me.CmbYear.Items.Count - 1
            If Me.CmbYear.Items(i) = W_YY Then
                Me.CmbYear.SelectedIndex = i
                Exit For
            End If
        Next
        ' Month goes before day. Changing CmbMonth runs Days(), which rebuilds CmbDate for that
        ' month, so a day set first could be cut to the month's last.
        Me.CmbMonth.SelectedIndex = W_MIdx
        Me.CmbDate.SelectedIndex = W_DIdx

        If W_Sex = 1 Then
            Me.RBtnMale.Checked = True
        Else
            Me.RBtnFeMale.Checked = True
        End If

        Me.TxtLastUpdate.Text = W_LastUpdate
        Me.TxtSxolio.Text = W_Sxolio

        ' AddRange appends to LstEatBehv without clearing it, so callers empty the list first, as
        ' ClearValues and Load_Form_Persons do.
        Me.LstEatBehv.Items.AddRange(W_Modalities.Items)
        Call Cnt_EatBhvr()

    End Function
    ''' <summary>
    ''' Resets the controls and the matching W_ values to a blank entry: empty names, height 160,
    ''' weight 70, the default year, the first month and day, and no behaviour items. W_YY, W_Sex
    ''' and the colour indices are left unchanged.
    ''' </summary>
    Public Function ClearValues() As Integer
        Me.TxtLName.Text = ""
        W_LName = ""
        Me.TxtFName.Text = ""
        W_FName = ""
        Me.TxtHght.Text = "160"
        W_Hght = "160"
        Me.TxtWeight.Text = "70"
        W_Weight = "70"

        Me.CmbYear.SelectedIndex = 10
        W_YIdx = 10
        Me.CmbMonth.SelectedIndex = 0
        W_MIdx = 0
        Me.CmbDate.SelectedIndex = 0
        W_DIdx = 0

        Me.TxtLastUpdate.Text = ""
        W_LastUpdate = ""

        Me.LstEatBehv.Items.Clear()
        W_Modalities.Items.Clear()
        W_Sxolio = ""
        Me.TxtSxolio.Text = ""

        W_EatBhvrMns = 0
        Me.TxtEBCntMinus.Text = 0
        W_EatBhvrPls = 0
        Me.TxtEBCntPlus.Text = 0

    End Function
    ''' <summary>
    ''' Builds the food-group list: a first entry built here, followed by groups 10 to 23. Each
    ''' group's title is the name of its FoodId 0 row.
    ''' </summary>
    Public Function Fill_CmbFoodGroups() As Integer

        Dim gidx As FoodType
        Dim sxolio As String = ""
        Select Case W_Lang
            Case 1
                sxolio = "---ΟΛΕΣ ΟΙ ΤΡΟΦΕΣ"
            Case 2
                sxolio = "---ALL FOODS"
            Case 3
                sxolio = "---ВСЕ ПРОДУКТЫ"
        End Select
        ' GroupId 1, below 10, is what CmbFdGrps_SelectedIndexChanged reads as "list every food".
        ' Its title depends on W_Lang and stays empty for any other language value.
        With gidx
            .FoodId = 0
            .GroupId = 1
            .title = sxolio
        End With
        Me.CmbFdGrps.Items.Clear()
        Me.CmbFdGrps.Items.Add(gidx)
        For i = 10 To 23
            gidx = Rd_Foods(i, 0, W_Lang)
            Me.CmbFdGrps.Items.Add(gidx)
        Next
    End Function

    ''' <summary>
    ''' Reads the name and standard weight of one Foods row, from the name column for Lang, on a
    ''' connection of its own. GroupId and FoodId are always echoed from the arguments. On an error
    ''' the message is shown and the result keeps whatever was set before the failure.
    ''' </summary>
    Private Function Rd_Foods(ByVal GrpId As Integer, ByVal FoodId As Integer, ByVal Lang As Integer) As FoodType

        Dim SQLconnect As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim SQLiteCommand As New SQLite.SQLiteCommand
        On Error GoTo ErrorProg
        Dim proson As String = ""
        Dim posotita As Integer
        Dim EPILOGH As String = ""


        Rd_Foods.FoodId = FoodId
        Rd_Foods.GroupId = GrpId
        Rd_Foods.StWeight = 0
        Rd_Foods.title = ""

        Select Case Lang
            Case 1
                EPILOGH = "SELECT GrkName, StWeight FROM Foods WHERE GrpId=" & GrpId.ToString & " AND FoodId=" & FoodId.ToString
            Case 2
                EPILOGH = "SELECT EngName, StWeight FROM Foods WHERE GrpId=" & GrpId.ToString & " AND FoodId=" & FoodId.ToString
            Case 3
                EPILOGH = "SELECT RussName, StWeight FROM Foods WHERE GrpId=" & GrpId.ToString & " AND FoodId=" & FoodId.ToString
        End Select

        Dim objSQLiteDataReader1 As System.Data.SQLite.SQLiteDataReader

        SQLconnect.Open()
        SQLiteCommand.CommandText = EPILOGH
        SQLiteCommand.Connection = SQLconnect

        objSQLiteDataReader1 = SQLiteCommand.ExecuteReader()

        While objSQLiteDataReader1.Read()
            Select Case Lang
                Case 1
                    proson = CheckDBNull(objSQLiteDataReader1.Item("GrkName"), enumObjectType.StrType)
                Case 2
                    proson = CheckDBNull(objSQLiteDataReader1.Item("EngName"), enumObjectType.StrType)
                Case 3
                    proson = CheckDBNull(objSQLiteDataReader1.Item("RussName"), enumObjectType.StrType)
            End Select
            ' If the query returns several rows, the last one's name and weight are kept. With
            ' none, the title stays empty and StWeight is 0.
            posotita = CheckDBNull(objSQLiteDataReader1.Item("StWeight"), enumObjectType.StrType)

        End While

        SQLconnect.Close()

        Rd_Foods.StWeight = posotita
        Rd_Foods.title = proson

        Exit Function

' Reached from any failing statement after On Error.
ErrorProg:
        MsgBox("Error: " & Err.Description)
        SQLconnect.Close()
    End Function

    ''' <summary>
    ''' Appends every food with FoodId above 0, sorted by name in the given language, to LstFoods
    ''' without clearing it first. A food is skipped when any listed item already has the same
    ''' title, so a name that appears in two groups is listed once, in its first place in the sort.
    ''' The result is the list's item count, on success and on error.
    ''' </summary>
    Private Function Rd_AllFoods(ByVal Lang As Integer) As Integer
        Dim SQLconnect As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim SQLiteCommand As New SQLite.SQLiteCommand
        On Error GoTo ErrorProg
        Dim proson As String = ""
        Dim posotita As Integer

        Dim EPILOGH As String = ""

        Dim gidx As Integer
        Dim i As Integer
        Dim Food As FoodType


        Rd_AllFoods = 0
        Food.StWeight = 0
        Food.title = ""

        Select Case Lang
            Case 1
                EPILOGH = "SELECT GrpId, FoodId, GrkName, StWeight FROM Foods WHERE FoodId > 0" & " ORDER BY GrkName"
            Case 2
                EPILOGH = "SELECT GrpId, FoodId, EngName, StWeight FROM Foods WHERE FoodId > 0" & " ORDER BY EngName"
            Case 3
                EPILOGH = "SELECT GrpId, FoodId, RussName, StWeight FROM Foods WHERE FoodId > 0" & " ORDER BY RussName"
        End Select

        Dim objSQLiteDataReader1 As System.Data.SQLite.SQLiteDataReader

        SQLconnect.Open()
        SQLiteCommand.CommandText = EPILOGH
        SQLiteCommand.Connection = SQLconnect

        objSQLiteDataReader1 = SQLiteCommand.ExecuteReader()

        While objSQLiteDataReader1.Read()
            Food.GroupId = CheckDBNull(objSQLiteDataReader1.Item("GrpId"), enumObjectType.StrType)
            Food.FoodId = CheckDBNull(objSQLiteDataReader1.Item("FoodId"), enumObjectType.StrType)
            Select Case Lang
                Case 1
                    proson = CheckDBNull(objSQLiteDataReader1.Item("GrkName"), enumObjectType.StrType)
                Case 2
                    proson = CheckDBNull(objSQLiteDataReader1.Item("EngName"), enumObjectType.StrType)
                Case 3
                    proson = CheckDBNull(objSQLiteDataReader1.Item("RussName"), enumObjectType.StrType)
            End Select
            posotita = CheckDBNull(objSQLiteDataReader1.Item("StWeight"), enumObjectType.StrType)

            Food.StWeight = posotita
            Food.title = proson
            If Me.LstFoods.Items.Count = 0 Then
                Me.LstFoods.Items.Add(Food)
            Else
                gidx = 0

                ' Linear scan over the whole list for each row read, counting items with this
                ' title. Any count above 0 means the food is already listed.
                For i = 0 To Me.LstFoods.Items.Count - 1
                    If Me.LstFoods.Items(i).title = proson Then
                        gidx = gidx + 1
                    End If
                Next
                If gidx = 0 Then    ' να μην υπαρχει 2 φορες
                    Me.LstFoods.Items.Add(Food)
                End If
            End If

        End While


        SQLconnect.Close()

        Rd_AllFoods = Me.LstFoods.Items.Count
        Exit Function

ErrorProg:
        MsgBox("Error: " & Err.Description)
        SQLconnect.Close()
        Rd_AllFoods = Me.LstFoods.Items.Count

    End Function
    ''' <summary>
    ''' Returns the number of Foods rows with this GrpId, the FoodId 0 group row included. The count
    ''' arrives as text and is converted on return. A group with no rows gives 0, the starting
    ''' value.
    ''' </summary>
    Private Function Count_Group(ByVal GrpId As Integer) As Integer
        Dim SQLconnect As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim SQLiteCommand As New SQLite.SQLiteCommand

        Dim EPILOGH As String = ""

        Dim gidx As String = 0
        Dim objSQLiteDataReader1 As System.Data.SQLite.SQLiteDataReader

        EPILOGH = "SELECT GrpId, COUNT(*) AS some_alias" & " FROM Foods " & "WHERE GrpId=" & GrpId.ToString & " GROUP BY GrpId"

        SQLconnect.Open()
        SQLiteCommand.CommandText = EPILOGH
        SQLiteCommand.Connection = SQLconnect


        objSQLiteDataReader1 = SQLiteCommand.ExecuteReader()

        If objSQLiteDataReader1.Read() Then
            gidx = CheckDBNull(objSQLiteDataReader1.Item("some_alias"), enumObjectType.StrType)
        End If

        SQLconnect.Close()

        Return (gidx)
    End Function
    ''' <summary>
    ''' Adds the form's person as a new PData row, with the id one above the largest PDid. Example:
    ''' a largest id of 41 makes the new id 42. An empty table gives a null MAX, checked as "N/A"
    ''' and taken as 0, so the first id is 1. On success W_PersonId takes the new id and the result
    ''' is True; every other path returns False.
    ''' </summary>
    Private Function InsertPerson() As Boolean
        Dim today As DateTime = DateTime.Today
        Dim thn As Long
        Dim SQLiteCommand As New SQLite.SQLiteCommand
        Dim SQLinsert As New SQLite.SQLiteCommand
        Dim EPILOGH As String

        Dim modalities As String

        Dim currDate_eng As String

        InsertPerson = False

        On Error GoTo ErrorProg
        Dim objSQLiteDataReader1 As System.Data.SQLite.SQLiteDataReader
        EPILOGH = "SELECT MAX(PDid) FROM PData"

        SQLconnect.Open()
        SQLiteCommand.CommandText = EPILOGH
        SQLiteCommand.Connection = SQLconnect

        objSQLiteDataReader1 = SQLiteCommand.ExecuteReader()

        While objSQLiteDataReader1.Read()
            If CheckDBNull(objSQLiteDataReader1.Item(0), enumObjectType.StrType) = "N/A" Then
                thn = 0
            Else
                thn = CheckDBNull(objSQLiteDataReader1.Item(0), enumObjectType.StrType)
            End If
        End While
        thn = thn + 1
        ' The reader is closed before the INSERT runs on the same connection.
        objSQLiteDataReader1.Close()


        ' The last-name check comes after the id query, so this path closes the connection before
        ' it leaves.
        If Me.TxtLName.Text = "" Then
            MessageBox.Show(RM.GetString("P_InsertPer_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            SQLconnect.Close()
            Exit Function
        End If
        GetValues()

        modalities = ""
        ' An empty first name is stored as "N/A".
        If W_FName = "" Then
            W_FName = "N/A"
        End If
        ' Each item is followed by "__". Example: "MILK  >" and "EGGS  <" give "MILK  >__EGGS
        ' <__", which Load_Form_Persons splits again.
        For i = 0 To W_Modalities.Items.Count - 1
            modalities = modalities & W_Modalities.Items.Item(i).ToString & "__"
        Next

        currDate_eng = today.ToString("yyyy-MM-dd")

        EPILOGH = "INSERT INTO PData  (PDid, LName,  FName, Sex, Hght, Weight, YY, Lang,"
        EPILOGH = EPILOGH & "MMidx, DDidx, sxolio, EyeClrIdx, HairClrIdx, DateCrt, DateUpdt, Modalities) "

        ' Text fields go in as parameters. The id, sex, language, month and day indices, colour
        ' indices and dates are written into the command text itself. The creation and update
        ' dates are both today, as yyyy-MM-dd.
        EPILOGH = EPILOGH & "VALUES (" & _
                    thn & _
                    ", @LName, "

        EPILOGH = EPILOGH & " @FName ,"
        EPILOGH = EPILOGH & " " & W_Sex & " ,"
        EPILOGH = EPILOGH & " @Hght ,"
        EPILOGH = EPILOGH & " @Weight ,"
        EPILOGH = EPILOGH & " @YY ,"
        EPILOGH = EPILOGH & " " & W_Lang & " ,"

        EPILOGH = EPILOGH & " " & W_MIdx & " ,"
        EPILOGH = EPILOGH & " " & W_DIdx & " ,"
        EPILOGH = EPILOGH & " @sxolio ,"
        EPILOGH = EPILOGH & " '" & W_EyeClrIdx & "' ,"
        EPILOGH = EPILOGH & " '" & W_HairClrIdx & "' ,"
        EPILOGH = EPILOGH & " '" & currDate_eng & "' ,"
        EPILOGH = EPILOGH & " '" & currDate_eng & "' ,"

        EPILOGH = EPILOGH & " @Modalities )"

        SQLinsert.Connection = SQLconnect
        SQLinsert.CommandText = EPILOGH
        SQLinsert.Parameters.AddWithValue("@LName", W_LName)
        SQLinsert.Parameters.AddWithValue("@FName", W_FName)
        SQLinsert.Parameters.AddWithValue("@Hght", W_Hght)
        SQLinsert.Parameters.AddWithValue("@Weight", W_Weight)
        SQLinsert.Parameters.AddWithValue("@YY", W_YY)
        SQLinsert.Parameters.AddWithValue("@sxolio", Me.TxtSxolio.Text)
        SQLinsert.Parameters.AddWithValue("@Modalities", modalities)
        SQLinsert.ExecuteNonQuery()
        W_PersonId = thn
        InsertPerson = True
        SQLconnect.Close()
        Exit Function

ErrorProg:
        MessageBox.Show(Err.Number & "  " & Err.Description, RM.GetString("P_Caption_0001"))
        SQLconnect.Close()
    End Function
    ''' <summary>
    ''' Rewrites every stored field of the PData row with PDid = Id from the form. An Id that
    ''' matches no row changes nothing and still returns True. Errors show a message and return
    ''' False.
    ''' </summary>
    Private Function UpDatePerson(ByVal Id As Integer) As Boolean
        Dim SQLinsert As New SQLite.SQLiteCommand
        Dim EPILOGH As String

        Dim today As DateTime = DateTime.Today

        Dim prev As DateTime
        Dim prevDate As String
        Dim modalities As String
        UpDatePerson = False

        On Error GoTo ErrorProg
        ' DateUpdt is written as today minus 31 days in yyyy-MM-dd form, not today.
        prev = today.AddDays(-31)
        prevDate = prev.ToString("yyyy-MM-dd")

        GetValues()

        modalities = ""
        If W_FName = "" Then
            W_FName = "N/A"
        End If

        For i = 0 To W_Modalities.Items.Count - 1
            modalities = modalities & W_Modalities.Items.Item(i).ToString & "__"
        Next

        ' This runs before the connection is opened, so the Close below acts on a closed
        ' connection, which ADO.NET allows.
        If Me.TxtLName.Text = "" Then
            MessageBox.Show(RM.GetString("P_InsertPer_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            SQLconnect.Close()
            Exit Function
        End If

        EPILOGH = "UPDATE PData SET "
        EPILOGH = EPILOGH & " LName=@LName ,"
        EPILOGH = EPILOGH & "FName= @FName ,"
        EPILOGH = EPILOGH & "Sex= " & W_Sex & " ,"
        EPILOGH = EPILOGH & "Hght= @Hght ,"
        EPILOGH = EPILOGH & "Weight= @Weight ,"
        EPILOGH = EPILOGH & "YY= @YY ,"
        EPILOGH = EPILOGH & "Lang= " & W_Lang & " ,"
        EPILOGH = EPILOGH & "MMidx= " & W_MIdx & " ,"
        EPILOGH = EPILOGH & "DDidx= " & W_DIdx & " ,"
        EPILOGH = EPILOGH & "sxolio= @sxolio ,"
        EPILOGH = EPILOGH & "EyeClrIdx= '" & W_EyeClrIdx & "' ,"
        EPILOGH = EPILOGH & "HairClrIdx= '" & W_HairClrIdx & "' ,"
        EPILOGH = EPILOGH & "DateUpdt= '" & prevDate & "' ,"
        EPILOGH = EPILOGH & "Modalities= @Modalities "

        EPILOGH = EPILOGH & " WHERE PDid=" & Id

        SQLconnect.Open()
        SQLinsert.Connection = SQLconnect
        SQLinsert.CommandText = EPILOGH
        SQLinsert.Parameters.AddWithValue("@LName", W_LName)
        SQLinsert.Parameters.AddWithValue("@FName", W_FName)
        SQLinsert.Parameters.AddWithValue("@Hght", W_Hght)
        SQLinsert.Parameters.AddWithValue("@Weight", W_Weight)
        SQLinsert.Parameters.AddWithValue("@YY", W_YY)
        SQLinsert.Parameters.AddWithValue("@sxolio", Me.TxtSxolio.Text)
        SQLinsert.Parameters.AddWithValue("@Modalities", modalities)
        SQLinsert.ExecuteNonQuery()
        UpDatePerson = True
        SQLconnect.Close()

        Exit Function

ErrorProg:
        MessageBox.Show(Err.Number & "  " & Err.Description)
        SQLconnect.Close()
    End Function
    ''' <summary>
    ''' Deletes the PData row with PDid = Id. An Id that matches no row deletes nothing. The Boolean
    ''' result is never set.
    ''' </summary>
    Public Function DeletePerson(ByVal Id As Integer) As Boolean
        Dim SQLDelete As New SQLite.SQLiteCommand
        Dim EPILOGH As String

        On Error GoTo ErrorProg

        SQLconnect.Open()
        EPILOGH = "DELETE FROM PData WHERE PDid=" & Id
        SQLDelete.Connection = SQLconnect
        SQLDelete.CommandText = EPILOGH
        SQLDelete.ExecuteNonQuery()
        SQLconnect.Close()

        Exit Function

ErrorProg:
        MessageBox.Show(Err.Number & "  " & Err.Description)
        SQLconnect.Close()
    End Function
    ''' <summary>
    ''' Fills LstPersons with the persons stored for the current language, sorted by last name.
    ''' RBtn1 matches names that begin with Onoma and RBtn2 names that contain it. Any other choice
    ''' lists everyone and ignores Onoma. Example: "PAP" becomes "PAP%" under RBtn1 and "%PAP%"
    ''' under RBtn2.
    ''' </summary>
    Private Sub Fill_LstPerson(ByVal Onoma As String)
        Dim SQLiteCommand As New SQLite.SQLiteCommand
        Dim EPILOGH As String
        Dim objSQLiteDataReader1 As System.Data.SQLite.SQLiteDataReader

        Dim Em_Prose As String
        Dim Ep_name As String
        Dim id As Integer


        ' The two pattern searches refuse empty text and leave the list untouched.
        If Me.RBtn1.Checked Then 'arxh
            If Onoma.Length < 1 Then
                MessageBox.Show(RM.GetString("P_FillLst_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            EPILOGH = "SELECT PDid, LName, FName FROM PData WHERE Lang =" & W_Lang & " AND LName LIKE @Onoma ORDER BY LName"
            SQLiteCommand.Parameters.AddWithValue("@Onoma", Onoma & "%")
        ElseIf Me.RBtn2.Checked Then 'mesh
            If Onoma.Length < 1 Then
                MessageBox.Show(RM.GetString("P_FillLst_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            EPILOGH = "SELECT PDid, LName, FName FROM PData WHERE Lang =" & W_Lang & " AND LName LIKE @Onoma ORDER BY LName"
            SQLiteCommand.Parameters.AddWithValue("@Onoma", "%" & Onoma & "%")
        Else
            EPILOGH = "SELECT PDid, LName, FName FROM PData WHERE Lang =" & W_Lang & " ORDER BY LName"
        End If

        SQLconnect.Open()
        SQLiteCommand.CommandText = EPILOGH
        SQLiteCommand.Connection = SQLconnect
        ' Clearing sets the selection to -1, which the selection handler ignores.
        Me.LstPersons.Items.Clear()

        objSQLiteDataReader1 = SQLiteCommand.ExecuteReader()

        While objSQLiteDataReader1.Read()
            Em_Prose = CheckDBNull(objSQLiteDataReader1.Item("LName"), enumObjectType.StrType)
            Ep_name = CheckDBNull(objSQLiteDataReader1.Item("FName"), enumObjectType.StrType)
            id = CheckDBNull(objSQLiteDataReader1.Item("PDid"), enumObjectType.StrType)

            Me.LstPersons.Items.Add(New PersonType(id, Ep_name, Em_Prose))
        End While

        SQLconnect.Close()
        ' Selecting the first entry fires LstPersons_SelectedIndexChanged, which loads that person
        ' unless an insert is in progress.
        If LstPersons.Items.Count > 0 Then
            LstPersons.SelectedIndex = 0
        End If
        Me.TxtCnt.Text = Me.LstPersons.Items.Count.ToString

    End Sub
    ''' <summary>
    ''' Loads the PData row for W_PersonId into the W_ values and the form. Id 0 means no person and
    ''' does nothing.
    ''' </summary>
    Private Sub Load_Form_Persons()
        Dim SQLiteCommand As New SQLite.SQLiteCommand
        Dim modalities As String

        Dim points As String()
        Dim objSQLiteDataReader1 As System.Data.SQLite.SQLiteDataReader

        Dim EPILOGH As String

        If W_PersonId = 0 Then Exit Sub

        modalities = ""
        EPILOGH = "SELECT * FROM PData WHERE PDid=" & W_PersonId

        SQLconnect.Open()
        SQLiteCommand.CommandText = EPILOGH
        SQLiteCommand.Connection = SQLconnect

        objSQLiteDataReader1 = SQLiteCommand.ExecuteReader()

        ' The form and the W_ values are reset before the row is read, so no field of the previous
        ' person survives.
        ClearValues()
        SetValues()
        W_LName = ""
        W_FName = ""
        W_Hght = "160"
        W_Weight = "70"
        Me.LstEatBehv.Items.Clear()
        W_Modalities.Items.Clear()

        ' Only the first row is read. PDid values are made unique by InsertPerson.
        objSQLiteDataReader1.Read()

        W_LName = CheckDBNull(objSQLiteDataReader1.Item("LName"), enumObjectType.StrType)
        W_FName = CheckDBNull(objSQLiteDataReader1.Item("FName"), enumObjectType.StrType)
        W_Hght = CheckDBNull(objSQLiteDataReader1.Item("Hght"), enumObjectType.StrType)
        W_Weight = CheckDBNull(objSQLiteDataReader1.Item("Weight"), enumObjectType.StrType)
        W_YY = CheckDBNull(objSQLiteDataReader1.Item("YY"), enumObjectType.StrType)
        W_MIdx = CheckDBNull(objSQLiteDataReader1.Item("MMidx"), enumObjectType.StrType)
        W_DIdx = CheckDBNull(objSQLiteDataReader1.Item("DDidx"), enumObjectType.StrType)
        W_Sex = CheckDBNull(objSQLiteDataReader1.Item("Sex"), enumObjectType.StrType)
        W_EyeClrIdx = CheckDBNull(objSQLiteDataReader1.Item("EyeClrIdx"), enumObjectType.StrType)
        W_HairClrIdx = CheckDBNull(objSQLiteDataReader1.Item("HairClrIdx"), enumObjectType.StrType)
        W_LastUpdate = CheckDBNull(objSQLiteDataReader1.Item("DateUpdt"), enumObjectType.StrType)

        W_Sxolio = CheckDBNull(objSQLiteDataReader1.Item("sxolio"), enumObjectType.StrType)

        modalities = CheckDBNull(objSQLiteDataReader1.Item("Modalities"), enumObjectType.StrType)

        If Not IsNothing(modalities) Then
            ' The split is on every "_" character, and empty pieces are dropped. Example: "MILK
            ' >__EGGS  <__" gives "MILK  >" and "EGGS  <".
            points = modalities.Split("__".ToCharArray, System.StringSplitOptions.RemoveEmptyEntries)

            If points.Length > 0 Then
                For i = 0 To points.Length - 1
                    W_Modalities.Items.Add(points(i))
                Next
            End If
        End If

        SetValues()
        Call Cnt_EatBhvr()
        SQLconnect.Close()
        ' SetValues fired the change handlers, which set this flag. It is cleared here, because a
        ' freshly loaded person has no pending edit.
        UpDateIndex = False

    End Sub

    ''' <summary>
    ''' Closing is refused while an insert or an edit is pending, or when no person is selected.
    ''' With empty required fields the user must confirm. The form values are copied into the W_
    ''' values just before the form closes.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click

        If InsIndex Or UpDateIndex Then
            MessageBox.Show(RM.GetString("P_BtnExit_0003"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub

        End If

        If W_PersonId = 0 Then
            MessageBox.Show(RM.GetString("P_BtnExit_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        Dim answer As DialogResult

        If CheckFields() > 0 Then
            answer = MessageBox.Show(RM.GetString("P_BtnExit_0002"), RM.GetString("P_Caption_0001"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If answer = DialogResult.No Then
                Exit Sub
            End If
        End If

        Call GetValues()

        Me.Close()

    End Sub
    ''' <summary>
    ''' A new month can change the number of days, so the day list is rebuilt; that also fires the
    ''' CmbDate handler.
    ''' </summary>
    Private Sub CmbMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbMonth.SelectedIndexChanged
        Call Days()
        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False

    End Sub
    ''' <summary>
    ''' The year matters for February's length, so the day list is rebuilt here too.
    ''' </summary>
    Private Sub CmbYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbYear.SelectedIndexChanged
        Call Days()
        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False
    End Sub
    ''' <summary>
    ''' Starts a new entry. ClearValues fires the change handlers, which also set UpDateIndex, but
    ''' BtnUpDt tests InsIndex first, so the save is an insert.
    ''' </summary>
    Private Sub BtnIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIns.Click
        Me.BtnDel.Enabled = False
        Call ClearValues()
        InsIndex = True

        Me.BtnUpDt.Enabled = True
        Me.BtnIns.Enabled = False

    End Sub
    ''' <summary>
    ''' Removes the selected behaviour item, recounts, and marks the person as edited.
    ''' </summary>
    Private Sub BtnRmveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRmveItem.Click

        Me.LstEatBehv.Items.Remove(Me.LstEatBehv.SelectedItem)


        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False

        Call Cnt_EatBhvr()


    End Sub
    ''' <summary>
    ''' Lets only the digits and backspace, Chr(8), into the height box. Any other key is marked
    ''' handled and dropped.
    ''' </summary>
    Private Sub TxtHght_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtHght.KeyPress

        Dim allowedchars As String

        allowedchars = ("0123456789" + Chr(8))

        If allowedchars.IndexOf(e.KeyChar) = -1 Then

            ' Invalid Character

            e.Handled = True

        End If

    End Sub
    ''' <summary>
    ''' The same digit-and-backspace filter for the weight box.
    ''' </summary>
    Private Sub TxtWeight_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtWeight.KeyPress

        Dim allowedchars As String
        allowedchars = ("0123456789" + Chr(8))

        If allowedchars.IndexOf(e.KeyChar) = -1 Then

            ' Invalid Character

            e.Handled = True

        End If

    End Sub
    ''' <summary>
    ''' Opens the TextWriter dialog on the comment text through W_TxtWriter and waits for it to
    ''' close. Straight apostrophes are replaced with the character shown, both before and after
    ''' editing, and Remove is applied to the result.
    ''' </summary>
    Private Sub BtnSxolia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSxolia.Click
        W_TxtWriter = Me.TxtSxolio.Text.Replace("'", "΄")
        cur = New TextWriter()
        cur.ShowDialog()
        Me.TxtSxolio.Text = W_TxtWriter.Replace("'", "΄")
        Me.TxtSxolio.Text = Remove(Me.TxtSxolio.Text)


        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False

    End Sub
    ''' <summary>
    ''' Discards unsaved changes by reloading the current person from the database and resetting
    ''' both flags and the buttons. With no current person the fields stay as they were, and only
    ''' the behaviour list is emptied.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Cursor = Cursors.WaitCursor
        Me.LstEatBehv.Items.Clear()
        Call Load_Form_Persons()
        Me.Cursor = Cursors.Arrow

        Me.BtnDel.Enabled = True
        Me.BtnUpDt.Enabled = False
        Me.BtnIns.Enabled = True
        InsIndex = False
        UpDateIndex = False

    End Sub
    ''' <summary>
    ''' Saves the form: an insert when InsIndex is set, otherwise an update of CurrentPerson when an
    ''' edit is pending. The buttons return to browse mode whether or not the save worked.
    ''' </summary>
    Private Sub BtnUpDt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpDt.Click
        Dim searchedid As Integer
        Dim answer As Boolean
        Dim ApoLstIndex As PersonType

        Me.Cursor = Cursors.WaitCursor

        If InsIndex Then
            answer = InsertPerson()
            ' InsIndex stays set after a failed insert, so pressing the button again retries it.
            ' A saved insert makes the new person the current one, with no edit pending.
            If answer Then
                InsIndex = False
                UpDateIndex = False
                CurrentPerson = New PersonType(W_PersonId, W_FName, W_LName)
            End If
        ElseIf UpDateIndex Then
            ' With no current person there is nothing to update, so the jump skips the save and
            ' only resets the buttons.
            If CurrentPerson.id = 0 Then GoTo labeldel
            answer = UpDatePerson(CurrentPerson.id)
            If answer Then
                searchedid = CurrentPerson.id
                ' The list is refilled with the current search. The first person is loaded, then
                ' the updated person is found again by id and reselected, which loads it.
                Call Fill_LstPerson(Me.TxtSlct.Text)

                For i = 0 To LstPersons.Items.Count - 1
                    ApoLstIndex = Me.LstPersons.Items(i)
                    If ApoLstIndex.id = searchedid Then
                        Me.LstPersons.SelectedIndex = i
                        Exit For

                    End If
                Next
                UpDateIndex = False
            End If

        End If

labeldel:
        BtnDel.Enabled = True
        BtnUpDt.Enabled = False
        BtnIns.Enabled = True

        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub TxtLName_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtLName.KeyUp
        ' The first character typed into the last name, when not already inserting, turns the form
        ' into a new entry. Fields are cleared but that character is kept, with the caret after it.
        ' This also fires when the text is cut back to one character.
        If TxtLName.TextLength = 1 And InsIndex = False Then
            BtnDel.Enabled = False

            Dim sym As String = TxtLName.Text
            ' ClearValues also empties TxtLName, so its character is saved before the call and put
            ' back after it.
            ClearValues()
            TxtLName.Text = sym
            TxtLName.SelectionStart = TxtLName.TextLength
            InsIndex = True

            Me.BtnUpDt.Enabled = True
            Me.BtnIns.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Runs the person search with the TxtSlct text and the chosen match mode.
    ''' </summary>
    Private Sub BtnEpilogi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEpilogi.Click

        Call Fill_LstPerson(Me.TxtSlct.Text)


    End Sub
    ''' <summary>
    ''' Makes the selected list entry the current person. The form is reloaded only when no insert
    ''' is in progress, so a new entry being typed is not overwritten, although CurrentPerson and
    ''' W_PersonId still change.
    ''' </summary>
    Private Sub LstPersons_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstPersons.SelectedIndexChanged
        Dim apoindex As Integer = Me.LstPersons.SelectedIndex

        If apoindex < 0 Then
            Exit Sub
        End If
        Me.CurrentPerson = CType(Me.LstPersons.SelectedItem, PersonType)

        W_PersonId = CurrentPerson.id
        If InsIndex = False Then
            Call Load_Form_Persons()
            Me.BtnUpDt.Enabled = False
            Me.BtnDel.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Deletes the current person after a Yes/No question that shows the last name. Without a
    ''' current person it stops with a message.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim answer As DialogResult

        If CurrentPerson.id = 0 Then
            MessageBox.Show(RM.GetString("P_BtnDel_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        answer = MessageBox.Show(RM.GetString("P_BtnDel_0002") & vbCrLf & " Mr/Mrs " & CurrentPerson.LstName, RM.GetString("P_Caption_0001"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        Me.Cursor = Cursors.WaitCursor
        If answer = DialogResult.Yes Then
            Call DeletePerson(CurrentPerson.id)
            ' The deleted person is current no more; the refill picks the first one listed, if any.
            W_PersonId = 0
            CurrentPerson = Nothing
            Call Fill_LstPerson(Me.TxtSlct.Text)
            InsIndex = False
            UpDateIndex = False
        Else

        End If

        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Choosing a day marks the person as edited. It also runs whenever Days() sets the index.
    ''' </summary>
    Private Sub CmbDate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDate.SelectedIndexChanged
        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False

    End Sub
    ''' <summary>
    ''' Any change to the comment, including the one made after the TextWriter dialog, marks an
    ''' edit.
    ''' </summary>
    Private Sub TxtSxolio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSxolio.TextChanged
        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False
    End Sub
    Private Sub RBtnFeMale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtnFeMale.CheckedChanged
        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False
    End Sub
    ''' <summary>
    ''' Switching sex fires this handler and RBtnFeMale's, because one button is unchecked and the
    ''' other checked. Both set the same flags.
    ''' </summary>
    Private Sub RBtnMale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtnMale.CheckedChanged
        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False
    End Sub
    ''' <summary>
    ''' Adds the selected food to the behaviour list as its title plus a three-character marker: "
    ''' -", "  &gt;" or "  &lt;" for RBttn1, 2 or 3. With ChkBxHanker checked the two leading spaces
    ''' become " D". Example: RBttn2 with the title "MILK" gives "MILK  &gt;", or "MILK D&gt;" when
    ''' the box is checked.
    ''' </summary>
    Private Sub BtnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddItem.Click

        Dim idx As Integer = 0
        Dim sym As String = ""

        Dim itm As FoodType
        Dim idxsym As Integer
        Dim ExistSym As String
        Dim dikoi As String

        If Me.RBttn1.Checked Then
            idx = 1
            sym = "  -"
        ElseIf Me.RBttn2.Checked Then
            idx = 2
            sym = "  >"
            ' Limits of 40 items marked ">" and 40 marked "<", using the counts that Cnt_EatBhvr
            ' last stored.
            If W_EatBhvrPls >= 40 Then
                MessageBox.Show(RM.GetString("P_BtnAddItem_0003"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
        ElseIf Me.RBttn3.Checked Then
            idx = 3
            sym = "  <"
            If W_EatBhvrMns >= 40 Then
                MessageBox.Show(RM.GetString("P_BtnAddItem_0002"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
        End If

        If Me.ChkBxHanker.Checked Then
            idx = idx + 10
            dikoi = "D"
            sym = sym.Replace("  ", " " & dikoi)
        End If

        If Me.LstFoods.Items.Count < 1 Then
            MessageBox.Show(RM.GetString("P_BtnAddItem_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Me.LstFoods.SelectedItems.Count < 1 Then
            MessageBox.Show(RM.GetString("P_BtnAddItem_0001"), RM.GetString("P_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        itm = CType(Me.LstFoods.SelectedItem, FoodType)

        idxsym = -1

        ' Drops the last three characters of each listed item to get its title back. A food that
        ' is already listed, with any marker, is not added again.
        For i = 0 To Me.LstEatBehv.Items.Count - 1

            ExistSym = CType(Me.LstEatBehv.Items(i), String)
            ExistSym = ExistSym.Substring(0, ExistSym.Length - 3)

            If ExistSym = itm.title Then
                idxsym = 1
                Exit For
            End If
        Next

        If Me.LstEatBehv.Items.Count = 0 Then
            Me.LstEatBehv.Items.Add(itm.title & sym)
        Else
            If idxsym = -1 Then
                Me.LstEatBehv.Items.Add(itm.title & sym)
            End If
        End If

        Call Cnt_EatBhvr()


        UpDateIndex = True
        BtnUpDt.Enabled = True
        BtnIns.Enabled = False
        BtnDel.Enabled = False


    End Sub
    ''' <summary>
    ''' Selects the first food whose title contains the TxtSel text, with a case-sensitive
    ''' comparison. Empty text matches the first food.
    ''' </summary>
    Private Sub BtnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSel.Click
        Dim trofi As FoodType
        Dim onoma As String

        For i = 0 To Me.LstFoods.Items.Count - 1
            trofi = CType(Me.LstFoods.Items(i), FoodType)
            onoma = trofi.title
            If onoma.Contains(Me.TxtSel.Text) Then
                Me.LstFoods.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Refills LstFoods for the chosen group and shows the count in TxtFdCnt. A GroupId below 10,
    ''' the all-foods entry, lists every food instead.
    ''' </summary>
    Private Sub CmbFdGrps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFdGrps.SelectedIndexChanged

        Dim trofi As FoodType
        Dim posotita As Integer
        Dim trofiOmadas As FoodType

        Me.LstFoods.Items.Clear()
        Me.TxtFdCnt.Text = 0

        trofi = CType(Me.CmbFdGrps.SelectedItem, FoodType)

        If trofi.GroupId < 10 Then
            Me.TxtFdCnt.Text = Rd_AllFoods(W_Lang).ToString
            Exit Sub
        End If

        posotita = Count_Group(trofi.GroupId)


        ' The rows read are FoodId 1 to the group count minus 1, one query each, which leaves out
        ' the group's FoodId 0 row. Example: a group with 8 rows gives reads of FoodId 1 to 7 and
        ' a count of 7. A group with no rows shows -1.
        For i = 1 To posotita - 1
            trofiOmadas = Rd_Foods(trofi.GroupId, i, W_Lang)
            Me.LstFoods.Items.Add(trofiOmadas)
        Next

        Me.TxtFdCnt.Text = (posotita - 1).ToString
    End Sub

End Class
