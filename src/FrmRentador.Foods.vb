' Reads the two settings the form needs from a text configuration file, builds a randomized food
' discard list from a SQLite database, and runs small lookups, license-count exchanges and a web
' license request. Fill_DiscardList is the main path. It turns the foods already in Foods2bInDLst
' into FoodType records through Rd_Foods_ByName, then draws random rows from StWghtFoods through
' RndNum until it has enough new foods. Next it walks each group, filling LstFoods with Rd_Foods
' and Count_Group, and moves that group's chosen foods into a sorted hidden list box before
' listing them in LstDiscard. The license methods share the Ready2Tnsmt flag, RdString and
' MyNameIs with WritePort. They wait for the flag, clear it, send a command and wait for it again
' before parsing the reply.
Imports System.Management
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Public Class FrmRentador

    Public Function ReadConfigFile(Optional ByVal StrFl As String = "") As Integer
        ' This starting array is thrown away: each Split below replaces AllValues with a new array
        ' sized to the line.
        Dim AllValues() As String = New String(0 To 4) {}
        Dim NofParams As Integer = 0
        Dim ConfigFname As String

        ConfigFname = Application.StartupPath + "\Application.cfg"

        'Check if File Application.cfg Exist
        If System.IO.File.Exists(ConfigFname) Then
            'Open the Application.cfg file as Text-STREAM 
            Dim TxtFileRead As New System.IO.StreamReader(ConfigFname)
            Dim line As String

            'Reading Value1=###; where ### values read (outside values) 
            line = TxtFileRead.ReadLine

            ' VB treats Nothing as equal to "", so the loop stops at end of file or at the first
            ' blank line, and keys after a blank line are never read.
            While line <> ""
                'Reading Value2=###;
                ' Split cuts at every "=", so only the text between the first and second "="
                ' becomes the value. A line without "=" matches no key.
                AllValues = Split(line, "=")
                ' Keys must match exactly, case and spaces included, so "WebSite = x" yields the
                ' key "WebSite " and is not counted.
                If AllValues(0) = "WebSite" Then
                    W_WebSite = AllValues(1)
                    NofParams += 1
                End If
                If AllValues(0) = "PreFix" Then
                    W_PreFix = AllValues(1)
                    NofParams += 1
                End If

                line = TxtFileRead.ReadLine()
            End While
            TxtFileRead.Close()    'Close TEXT stream

            ' The check needs exactly two hits, not one of each key: a repeated WebSite line with
            ' one PreFix gives 3 and fails, while the later duplicate would have overwritten the
            ' earlier value.
            If NofParams <> 2 Then
                System.Windows.Forms.MessageBox.Show(RM.GetString("TestDBFl_0001a") + " <Application.cfg> " + _
                RM.GetString("ReadCon_0001b"), RM.GetString("D_caption0001"), _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                ' Exit and Close only ask the application to shut down, so execution falls through
                ' to Return 1, the same value a successful read returns.
                System.Windows.Forms.Application.Exit()
                Me.Close()
            End If
        Else
            System.Windows.Forms.MessageBox.Show(RM.GetString("TestDBFl_0001a") + " <Application.cfg> " + _
            RM.GetString("TestDBFl_0001b"), RM.GetString("D_caption0001"), _
            System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
            Me.Close()
        End If
        Return 1
    End Function

    'Δημιουργία Λίστας Αποβολής
    Public Function Fill_DiscardList() As Integer
        ' Returns the number of names finally shown in LstDiscard, or 0 when it is cut short by
        ' the patch check or by a runtime error.
        Dim FillDiscardListFl As String
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim LastId As String
        Dim i, k, m, MaxRec, MyRecord, MyCntr As Integer
        Dim MyListCntr, LastVal As Integer
        Dim List_Item As FoodType
        Dim Food_Item As FoodType
        Dim FoodListArr As New List(Of FoodType)
        Dim GroupReadArr As New List(Of Integer)
        Dim ReadFoodArr As New List(Of Integer)
        Dim SameFoodArr As New List(Of String)
        Dim W_Listbox As New ListBox
        Dim TotRecs As Integer
        Dim CurrentCount As Integer

        'Εντοποίηση Λάθους- Σταμάτημα Αρχικής Διαδικασίας
        On Error GoTo Oups2000

        ' TotRecs is the number of foods the user already placed in Foods2bInDLst; it picks the
        ' range for the random target below.
        TotRecs = Foods2bInDLst.Items.Count

        ' RndNumBetween2 returns 0 when its upper bound is not above its lower bound, so these
        ' ranges depend on MinFoods, Step1_fd, Step2_fd and MaxFoods keeping that order.
        If TotRecs <= 15 Then
            MaxRec = RndNumBetween2(MinFoods, Step1_fd)
        ElseIf TotRecs > 15 And TotRecs <= Step1_fd Then
            MaxRec = RndNumBetween2(Step1_fd + 4, Step2_fd + 2)
        Else
            MaxRec = RndNumBetween2(TotRecs + 2, MaxFoods)
        End If
        'Max Ανάγνωση μέγιστου αριθμού ΤΡΟΦΩΝ προς αποβολή
        PrgrsBar.Maximum = 2 * MaxRec
        CurrentCount = 1
        PrgrsBar.Value = CurrentCount


        ' MaxRec becomes the count of random foods still to add, for example TotRecs 10 and a
        ' drawn MaxRec of 20 gives 10 more, while TotRecs 30 with a drawn 25 gives 34; the
        ' progress maximum was fixed from the drawn value before this step.
        If TotRecs < MaxRec Then
            MaxRec -= TotRecs
        Else
            MaxRec = (TotRecs + 4)
        End If

        FillDiscardListFl = ""

        'Με FoodType --> (FoodId,GroupId, StWeight, title)
        'Δημιουργία Pool ΤΡΟΦΩΝ προς αποβολή
        MyRecord = 0
        ' The row count sets the upper bound for the random rowid drawn in the loop below.
        FillDiscardListFl = "SELECT  COUNT(*) AS some_alias FROM StWghtFoods "

        conDB.Open()
        cmd.CommandText = FillDiscardListFl
        cmd.Connection = conDB

        MyDataReader = cmd.ExecuteReader()
        ' COUNT(*) without GROUP BY always returns one row, so a single Read is enough here.
        MyDataReader.Read()

        MyRecord = CheckDBNull(MyDataReader.Item("some_alias"), enumObjectType.StrType)

        MyDataReader.Close()

        ' Seeding the lists with the user's own foods makes a random pick with the same title get
        ' rejected below, and records their groups so those groups are shown too.
        For k = 0 To (TotRecs - 1)
            LastId = Foods2bInDLst.Items.Item(k)
            Food_Item = Rd_Foods_ByName(LastId, Lang)

            SameFoodArr.Add(Food_Item.title)
            FoodListArr.Add(Food_Item)
            If GroupReadArr.Contains(Food_Item.GroupId) = False Then
                ' Εάν όχι ΓΡΑΦΕ το νέο ΤΡΟΦΗΜΑ
                GroupReadArr.Add(Food_Item.GroupId)
            End If
        Next

        k = 0
        ' k advances only when a pick is accepted, so every rejected or repeated pick costs
        ' another random draw.
        While k < MaxRec

            ' RndNum(MyRecord) yields 1 through MyRecord, for example 1 to 200 for a table of 200
            ' rows.
            MyCntr = RndNum(MyRecord)
            FillDiscardListFl = "SELECT * FROM StWghtFoods WHERE rowid=@RowId"

            cmd.CommandText = FillDiscardListFl 'cmdread
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@RowId", MyCntr)
            MyDataReader = cmd.ExecuteReader()
            ' Clearing the title means a rowid with no row leaves an empty title rather than the
            ' previous food's name.
            Food_Item.title = ""

            While MyDataReader.Read
                Select Case Lang
                    Case 1
                        Food_Item.title = CheckDBNull(MyDataReader.Item("GrkName"), enumObjectType.StrType)
                    Case 2
                        Food_Item.title = CheckDBNull(MyDataReader.Item("EngName"), enumObjectType.StrType)
                    Case 3
                        Food_Item.title = CheckDBNull(MyDataReader.Item("RussName"), enumObjectType.StrType)
                End Select
                Food_Item.FoodId = CheckDBNull(MyDataReader.Item("FoodId"), enumObjectType.StrType)
                Food_Item.GroupId = CheckDBNull(MyDataReader.Item("GrpId"), enumObjectType.StrType)
                Food_Item.StWeight = CheckDBNull(MyDataReader.Item("StWeight"), enumObjectType.StrType)
            End While

            MyDataReader.Close()
            ' ListBox.FindString matches a prefix without regard to case, so a pick is rejected
            ' when any FoodNotInDLst entry starts with its title.
            If FoodNotInDLst.FindString(Food_Item.title) = -1 Then
                If SameFoodArr.Contains(Food_Item.title) = False Then
                    SameFoodArr.Add(Food_Item.title)
                    FoodListArr.Add(Food_Item)
                    If GroupReadArr.Contains(Food_Item.GroupId) = False Then
                        ' Εάν όχι ΓΡΑΦΕ το νέο ΤΡΟΦΗΜΑ
                        GroupReadArr.Add(Food_Item.GroupId)
                    End If
                    k += 1
                End If
            End If

        End While

        'Απο το FoodListArr παίρνεις εντολή: FoodListArr.count,
        'FoodListArr.item(index), FoodListArr.RemoveAt(index)
        'Απο το GroupReadArr παίρνεις εντολή FoodListArr.Count, GroupReadArr.item(index)
        'GroupReadArr.Sort() --> Για Ταξινόμηση 

        GroupReadArr.Sort()
        ' Groups 10 through 23 are added in order, which is why a group id minus 10 gives its
        ' index in LstGroups below, for example group 12 at index 2.
        For i = 10 To 23
            List_Item = Rd_Foods(i, 0, Lang)
            LstGroups.Items.Add(List_Item)
        Next
        ' LstDiscard stays unsorted during the first pass so numbered placeholders appear in the
        ' order they are added; it is switched back to sorted before the real names go in.
        LstDiscard.Sorted = False

        For i = 0 To (GroupReadArr.Count - 1)

            WaitSec(2)
            ' Groups are visited in ascending id order because GroupReadArr was sorted just above.
            MyListCntr = GroupReadArr(i) - 10
            LstGroups.SelectedIndex = MyListCntr
            LstFoods.Items.Clear()
            TxtCnt.Text = "0"

            ' DirectCast succeeds because only FoodType items were put into LstGroups.
            List_Item = DirectCast(LstGroups.SelectedItem, FoodType)

            LastVal = Count_Group(List_Item.GroupId)

            ' FoodId 0 is the entry LstGroups shows for the group, so a count of 8 loads FoodIds 1
            ' to 7 and shows 7 in TxtCnt.
            For k = 1 To (LastVal - 1)

                Food_Item = Rd_Foods(List_Item.GroupId, k, Lang)

                ' The short waits here and the selection sweep below only pace what the user sees;
                ' they do not change which foods are chosen.
                Wait_dSec(1)
                LstFoods.Items.Add(Food_Item)

            Next
            TxtCnt.Text = (LastVal - 1).ToString


            'Δημιουργία Λίστας Αποβολής με το ΤΕΛΟΣ
            'Παράλληλη Δημιουργεία του LstDiscard
            'Απο το LstFoods --> Παίρνεις εντολή: item(index),
            'item(index).title Items.item(index), Items.remove(index)
            'item(index).FoodId

            W_Listbox.Sorted = True

            'Create FoodNOT2Discard_Listbox according to Need-UpDown

            For k = FoodListArr.Count - 1 To 0 Step -1
                'for each value in FoodListArr Test if FoodListArr.item(k).GroupId = Used_Listobx.item(i)!
                'if yes then move FoodListArr.item(k).title to Moved_Listbox & remove it from FoodListArr
                Food_Item = FoodListArr.Item(k)

                ' MyListCntr + 10 turns the list index back into the group id, so only foods of
                ' the group now shown are moved.
                If Food_Item.GroupId = (MyListCntr + 10) Then

                    ' W_Listbox is sorted, so titles collect alphabetically there while LstDiscard
                    ' only gets a numbered blank line per food.
                    W_Listbox.Items.Add(Food_Item.title)
                    CurrentCount += 1
                    ' CurrentCount grows once per food in each pass, so it can run past the Maximum
                    ' set above; this check keeps Value within it.
                    If (PrgrsBar.Maximum >= CurrentCount) Then
                        PrgrsBar.Value = CurrentCount
                    End If
                    LstDiscard.Items.Add(CStr(W_Listbox.Items.Count) + ".  ________")

                    LstDiscard.SelectedIndex = LstDiscard.Items.Count - 1
                    ' The loop runs backward so RemoveAt(k) only shifts entries that were already
                    ' visited.
                    FoodListArr.RemoveAt(k)

                    For m = 0 To (LstFoods.Items.Count - 1)
                        LstFoods.SelectedIndex = m
                    Next

                    ' When Rd_PatchVal drops below Patch_Val the build stops and returns 0 with
                    ' PCnt raised, before any license is used; a passing check resets PCnt to 0.
                    If Rd_PatchVal() < Patch_Val Then
                        PCnt += 1
                        conDB.Close()
                        Return 0
                    Else
                        PCnt = 0
                    End If

                End If

            Next

        Next
        conDB.Close()

        ' A finished first pass uses one license: the count read from the port is sent back one
        ' lower, and that new count is shown in TxtLicense.
        NofLcns = Rd_Jalrolia_License()

        TxtLicense.Text = Subtract_Jalrolia_License(NofLcns).ToString

        ' Clearing the lists and making LstDiscard sorted lets the second pass show the real names
        ' alphabetically in place of the placeholders.
        LstFoods.Items.Clear()
        LstDiscard.Items.Clear()
        LstDiscard.Sorted = True
        LstGroups.Items.Clear()
        TxtCnt.Text = ""
        WaitSec(2)


        ' The second pass lists every name gathered in W_Listbox, one per second, with the same
        ' patch check as the first pass on each item.
        For i = 0 To (W_Listbox.Items.Count - 1)
            LastId = W_Listbox.Items.Item(i)

            CurrentCount += 1
            If (PrgrsBar.Maximum >= CurrentCount) Then
                PrgrsBar.Value = CurrentCount
            End If

            ' The connection is already closed at this point, so this early return has nothing to
            ' close.
            If Rd_PatchVal() < Patch_Val Then
                PCnt += 1
                Return 0
            Else
                PCnt = 0
            End If


            WaitSec(1)
            LstDiscard.Items.Add(LastId)

            TxtDscrdCnt.Text = CStr(i + 1)
            LstDiscard.SelectedIndex = LstDiscard.Items.Count - 1
        Next

        LblPatch.Visible = False

        ' On success this equals W_Listbox.Items.Count, because every gathered name was added
        ' once.
        Return LstDiscard.Items.Count

' Any runtime error after On Error lands here, shows its description and returns 0, the same value
' as a patch abort.
Oups2000:
        MsgBox("Error: " + Err.Description)
        conDB.Close()
        Return 0

    End Function


    'Συνάρτηση Απόδοσης ΤΡΟΦΗΣ από Ομάδα και Κωδικό
    Private Function Rd_Foods(ByVal GrpId As Integer, ByVal FoodId As Integer, ByVal Lang As Integer) As FoodType
        ' Returns a FoodType keyed by the given group and food ids, with the name from the column
        ' for Lang (1, 2 or 3) and the standard weight.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String
        Dim tmp_VFC As Integer
        Dim tmp_VFS As String
        Dim FoodNameFld As FoodType

        On Error GoTo Oups2000

        'Ανάγνωση του FoodType από ΒΔ
        tmp_VFS = ""
        SqlReaderStr = ""
        With FoodNameFld
            .FoodId = FoodId
            .GroupId = GrpId
            .StWeight = 0
            .title = ""
        End With
        ' A Lang outside 1 to 3 leaves the command text empty; the handler then returns the record
        ' with its ids and an empty title.
        Select Case Lang
            Case 1
                SqlReaderStr = "SELECT GrkName, StWeight FROM Foods" + _
                        " WHERE GrpId=@GrpId AND FoodId=@FoodId"
            Case 2
                SqlReaderStr = "SELECT EngName, StWeight FROM Foods" + _
                        " WHERE GrpId=@GrpId AND FoodId=@FoodId"
            Case 3
                SqlReaderStr = "SELECT RussName, StWeight FROM Foods" + _
                        " WHERE GrpId=@GrpId AND FoodId=@FoodId"

        End Select
        conDB.Open()

        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        cmd.Parameters.AddWithValue("@GrpId", GrpId)
        cmd.Parameters.AddWithValue("@FoodId", FoodId)

        MyDataReader = cmd.ExecuteReader()

        While MyDataReader.Read()
            Select Case Lang
                Case 1
                    tmp_VFS = CheckDBNull(MyDataReader.Item("GrkName"), enumObjectType.StrType)
                Case 2
                    tmp_VFS = CheckDBNull(MyDataReader.Item("EngName"), enumObjectType.StrType)
                Case 3
                    tmp_VFS = CheckDBNull(MyDataReader.Item("RussName"), enumObjectType.StrType)
            End Select
            ' StWeight goes through CheckDBNull as a string and is converted to Integer on
            ' assignment.
            tmp_VFC = CheckDBNull(MyDataReader.Item("StWeight"), enumObjectType.StrType)

        End While
        conDB.Close()
        ' With no matching row the title stays empty and StWeight 0; with several, the last
        ' row wins.
        FoodNameFld.StWeight = tmp_VFC
        FoodNameFld.title = tmp_VFS
        Return FoodNameFld

Oups2000:
        MsgBox("Error: " + Err.Description)
        conDB.Close()
        Return FoodNameFld
    End Function

    'Συνάρτηση Απόδοσης ΤΡΟΦΩΝ ΒΑΣΕΙ ΟΝΟΜΑΤΟΣ
    Private Function Rd_Foods_ByName(ByVal FoodName As String, ByVal Lang As Integer) As FoodType
        ' Reverse lookup: finds group, food id and weight for a name in the Lang column; the title
        ' keeps the name passed in, and the ids stay 0 when no row matches.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String
        Dim tmp_VFS As String
        Dim FoodNameFld As FoodType

        On Error GoTo Oups2000

        'Ανάγνωση του FoodType από ΒΔ
        tmp_VFS = ""
        SqlReaderStr = ""
        With FoodNameFld
            .FoodId = 0
            .GroupId = 0
            .StWeight = 0
            .title = FoodName
        End With
        Select Case Lang
            Case 1
                SqlReaderStr = "SELECT GrpId, FoodId, StWeight FROM Foods" + _
                        " WHERE GrkName=@FoodName"
            Case 2
                SqlReaderStr = "SELECT GrpId, FoodId, StWeight FROM Foods" + _
                        " WHERE EngName=@FoodName"
            Case 3
                SqlReaderStr = "SELECT GrpId, FoodId, StWeight FROM Foods" + _
                        " WHERE RussName=@FoodName"
        End Select
        conDB.Open()

        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        cmd.Parameters.AddWithValue("@FoodName", FoodName)

        MyDataReader = cmd.ExecuteReader()

        ' If several rows share the name, the values of the last row read are returned.
        While MyDataReader.Read()
            FoodNameFld.FoodId = CheckDBNull(MyDataReader.Item("FoodId"), enumObjectType.StrType)
            FoodNameFld.GroupId = CheckDBNull(MyDataReader.Item("GrpId"), enumObjectType.StrType)
            FoodNameFld.StWeight = CheckDBNull(MyDataReader.Item("StWeight"), enumObjectType.StrType)

        End While
        conDB.Close()

        Return FoodNameFld

Oups2000:
        MsgBox("Error: " + Err.Description)
        conDB.Close()
        Return FoodNameFld
    End Function
    'Συνάρτηση Απόδοσης Πλήθους Τροφών Κάθε ΟΜΑΔΑΣ
    Private Function Count_Group(ByVal GrpId As Integer) As Integer
        ' Returns the number of Foods rows in a group, the FoodId 0 row included, which
        ' Fill_DiscardList then reduces by one.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String
        Dim FoodsNoFld As String

        SqlReaderStr = ""
        FoodsNoFld = 0
        SqlReaderStr = "SELECT GrpId, COUNT(*) AS some_alias FROM Foods" + _
                        " WHERE GrpId=@GrpId GROUP BY GrpId"
        conDB.Open()
        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        cmd.Parameters.AddWithValue("@GrpId", GrpId)

        MyDataReader = cmd.ExecuteReader()
        ' For a group with no rows the query returns nothing and reading the alias raises an
        ' error; this method has no handler, so the error goes to the caller.
        MyDataReader.Read()

        FoodsNoFld = CheckDBNull(MyDataReader.Item("some_alias"), enumObjectType.StrType)
        conDB.Close()
        Return CInt(FoodsNoFld)

    End Function

    'Ανάγνωση Ονόματος Μιασματικού
    Private Function Rd_Miasmatic(ByVal id As Integer) As String
        ' Returns the name for a Miasmatic id, an empty string when none matches, or the last
        ' match when several do.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String
        Dim tmp_Name As String

        tmp_Name = ""
        SqlReaderStr = "SELECT mia_name FROM Miasmatic WHERE mia_id=@Id"
        conDB.Open()
        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        cmd.Parameters.AddWithValue("@Id", id)

        MyDataReader = cmd.ExecuteReader()

        While MyDataReader.Read()
            tmp_Name = CheckDBNull(MyDataReader.Item("mia_name"), enumObjectType.StrType)
        End While
        conDB.Close()
        Return tmp_Name
    End Function

    'Ανάγνωση Ονόματος Σκευάσματος ανά Έκδοση
    Private Function Rd_Remedy(ByVal ver As Integer, ByVal id As Integer) As String
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String
        Dim tmp_Name As String

        tmp_Name = ""
        SqlReaderStr = ""
        ' ver picks one of three tables, 11, 21 or 31; any other value leaves the command text
        ' empty.
        Select Case ver
            Case 11
                SqlReaderStr = "SELECT med_name FROM Remedy11 WHERE med_id=@Id"
            Case 21
                SqlReaderStr = "SELECT med_name FROM Remedy21 WHERE med_id=@Id"
            Case 31
                SqlReaderStr = "SELECT med_name FROM Remedy31 WHERE med_id=@Id"
        End Select
        conDB.Open()
        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        cmd.Parameters.AddWithValue("@Id", id)

        MyDataReader = cmd.ExecuteReader()

        While MyDataReader.Read()
            tmp_Name = CheckDBNull(MyDataReader.Item("med_name"), enumObjectType.StrType)
        End While
        conDB.Close()
        Return tmp_Name
    End Function

    'Ανάγνωση Τιμής Δυναμοποίησης
    Private Function Rd_Potensy(ByVal id As Integer) As String
        ' Returns the stored potency text for an id, an empty string when no row matches.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String
        Dim tmp_Value As String

        tmp_Value = ""
        SqlReaderStr = "SELECT pot_value FROM Potencies WHERE pot_id=@Id"
        conDB.Open()
        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        cmd.Parameters.AddWithValue("@Id", id)

        MyDataReader = cmd.ExecuteReader()

        While MyDataReader.Read()
            tmp_Value = CheckDBNull(MyDataReader.Item("pot_value"), enumObjectType.StrType)
        End While
        conDB.Close()
        Return tmp_Value
    End Function

    'Έλεγχος Συγκεκριμένου Αρχείου ΒΔ
    Private Function TestDBfile(ByVal dbname As String) As Boolean

        On Error GoTo Oups2005
        ' Two gates must pass: the named file must exist and sqlite_master must list a table
        ' called AppTbl; each failure shows its own resource message and returns False.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String

        If Not System.IO.File.Exists(dbname) Then
            MessageBox.Show(RM.GetString("TestDBFl_0001a") + dbname + RM.GetString("TestDBFl_0001b"), _
                        RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        SqlReaderStr = "SELECT name FROM sqlite_master WHERE type='table'" + _
                        " AND name='AppTbl'"
        conDB.Open()
        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        MyDataReader = cmd.ExecuteReader()

        If MyDataReader.HasRows Then
            conDB.Close()
            Return True

        Else
            MessageBox.Show(RM.GetString("TestDBFl_0002"), _
                                        RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            conDB.Close()
            Return False

        End If

' A runtime error, for example a failing Open, shows its description and returns False.
Oups2005:
        MsgBox("Error: " + Err.Description)
        Return False
    End Function

    'Δημιουργία Συγκεκριμένου Αριθμού Τυχαίας Τάξης 
    Public Function RndNum(ByVal maxval As Integer) As Integer
        ' Rnd is in [0, 1), so the result runs from 1 to maxval, for example maxval 200 and Rnd
        ' 0.999 give Int(200.8) = 200; Randomize reseeds before each draw.
        Dim WValue As Integer

        Randomize()
        WValue = Int(maxval * Rnd() + 1)

        Return WValue
    End Function

    'Δημιουργία Συγκεκριμένου Αριθμού Τυχαίας Τάξης 
    Public Function RndNumBetween2(ByVal minval As Integer, ByVal maxval As Integer) As Integer
        Dim WValue As Integer
        ' Equal bounds return 0 rather than the bound, so RndNumBetween2(5, 5) gives 0.
        If maxval <= minval Then
            Return 0
        End If
        Randomize()
        ' The range is inclusive: for 5 and 9, 5 * Rnd floors to 0 through 4, plus 5 gives 5
        ' through 9.
        WValue = CInt(Math.Floor((maxval - minval + 1) * Rnd())) + minval

        Return WValue
    End Function

    'Αναμονή για Πολλαπλασιασμό Δευτερολέπτου NumUpDn.Value
    Public Function Wait4() As Integer
        ' Waits NumUpDn.Value seconds, moving the bar one step per second, then resets and hides
        ' the bar and label; no value is set, so the result is 0.
        Dim i, MyValLimit As Integer

        MyValLimit = CInt(NumUpDn.Value)

        LblWait.Visible = True
        PrgrsBar.Visible = True

        PrgrsBar.Maximum = MyValLimit
        PrgrsBar.Minimum = 0
        PrgrsBar.Value = 0
        PrgrsBar.Style = ProgressBarStyle.Continuous

        For i = 1 To MyValLimit
            ' DoEvents runs before each one-second Sleep so the form repaints and the bar update
            ' shows.
            My.Application.DoEvents()

            PrgrsBar.Value = i

            'Προσομοίωση της εντολής TIMER σε VB6
            Sleep(1000)

        Next i

        PrgrsBar.Value = 0
        LblWait.Visible = False
        PrgrsBar.Visible = False

    End Function

    'Έλεγχος Αρχείου ΒΔ
    Private Function TestDBfile() As Boolean

        On Error GoTo Oups2005
        ' Same AppTbl check as the overload taking a file name, without the file existence test.
        Dim conDB As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim cmd As New SQLite.SQLiteCommand
        Dim MyDataReader As SQLite.SQLiteDataReader
        Dim SqlReaderStr As String

        SqlReaderStr = "SELECT name FROM sqlite_master WHERE type='table'" + _
                        " AND name='AppTbl'"
        conDB.Open()
        cmd.CommandText = SqlReaderStr
        cmd.Connection = conDB
        MyDataReader = cmd.ExecuteReader()

        If MyDataReader.HasRows Then
            conDB.Close()
            Return True
            'Σημείωση: Εδώ δεν αποτελεί λάθος των ΕΙΔΩΝ
            'Without AppTbl the query has no row, and the file is refused below.
        Else
            MessageBox.Show(RM.GetString("TestDBFl_0002"), _
                                        RM.GetString("D_caption0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            conDB.Close()
            Return False

        End If

Oups2005:
        MsgBox("Error: " + Err.Description)
        Return False
    End Function
    'Τσεκάρισμα Υπολοίπου Αδειας Χρήσης
    Private Function Rd_Jalrolia_License() As Integer
        Dim SplitStData() As String = New String(0 To 2) {}
        Dim LastRemLicenses As Integer

        ' Waits until Ready2Tnsmt is True before sending, and clears it just before WritePort so
        ' the next wait ends only once it is set again after this command.
        While (Not Ready2Tnsmt)
            My.Application.DoEvents()

        End While
        For i As Integer = 0 To 10
            Sleep(10)
            My.Application.DoEvents()
        Next
        Ready2Tnsmt = False
        WritePort("MyLS04")

        While (Not Ready2Tnsmt)
            My.Application.DoEvents()

        End While
        ' Polls up to 101 times at 20 ms for MyNameIs to become non-empty, then parses RdString
        ' whatever the outcome.
        For i = 0 To 100
            Sleep(20)
            My.Application.DoEvents()
            If MyNameIs <> "" Then
                Exit For
            End If
        Next

        SplitStData = Split(RdString, ".")
        ' The text before the first period becomes the count, for example "37.x" gives 37; a
        ' non-numeric part raises a conversion error.
        LastRemLicenses = SplitStData(0)

        Return LastRemLicenses
    End Function

    'Πέρασμα Αδειών ΖΕΥΣ
    Private Function Add_Jalrolia_License(ByVal Lsnc As Integer) As Integer
        ' Reads the current count with the same handshake as Rd_Jalrolia_License, adds Lsnc,
        ' writes the total back and returns it, for example 37 plus 10 sends "WrtLS04 47" and
        ' returns 47.
        Dim SplitStData() As String = New String(0 To 2) {}
        Dim WriteCmd As String
        Dim LastRemLicenses As Integer

        While (Not Ready2Tnsmt)
            My.Application.DoEvents()

        End While
        For i As Integer = 0 To 10
            Sleep(10)
            My.Application.DoEvents()
        Next
        Ready2Tnsmt = False
        WritePort("MyLS04")

        While (Not Ready2Tnsmt)
            My.Application.DoEvents()

        End While
        For i = 0 To 100
            Sleep(20)
            My.Application.DoEvents()
            If MyNameIs <> "" Then
                Exit For
            End If
        Next

        SplitStData = Split(RdString, ".")
        LastRemLicenses = SplitStData(0)
        LastRemLicenses += Lsnc
        ' Clearing the flag again makes the wait below last until the write command has been
        ' handled.
        Ready2Tnsmt = False
        WriteCmd = "WrtLS04 " + CStr(LastRemLicenses)
        WritePort(WriteCmd)

        While (Not Ready2Tnsmt)
            My.Application.DoEvents()

        End While
        For i = 0 To 10
            Sleep(20)
            My.Application.DoEvents()
            If MyNameIs <> "" Then
                Exit For
            End If
        Next

        Return LastRemLicenses
    End Function

    'Αφαίρεση Αδειών ΖΕΥΣ
    Private Function Subtract_Jalrolia_License(ByVal Lsnc As Integer) As Integer
        Dim WriteCmd As String

        ' Takes the count from the caller rather than reading it, and sends one less without
        ' waiting on Ready2Tnsmt, for example 37 sends "WrtLS04 36" and returns 36.
        Lsnc -= 1
        WriteCmd = "WrtLS04 " + CStr(Lsnc)
        WritePort(WriteCmd)

        Return Lsnc
    End Function

    Private Function AskLicense(ByVal View As String) As String
        ' Returns the License text from the web reply, or "ERROR" when Action is not
        ' "ReqstLicense", when Connect fails, or when the node is missing.
        Dim webC As New WebBridge
        Dim MyXMLDoc As New XmlDocument
        Dim tmpLicense As String
        Dim tmpStr As String

        tmpLicense = "ERROR"
        With webC
            .URL = W_WebSite + "/regusers_jalrolia.php"
            ' DbName is set only for this one prefix value; for any other prefix WebBridge keeps
            ' its own setting.
            If W_PreFix = "hzeysi" Then
                .DbName = W_PreFix + "_regdb"
            End If
            .TblName = "regtable"
            .Action = Action
            .PostData = "view=" + View
            If Action = "ReqstLicense" Then
                If .Connect() Then
                    tmpStr = .XMLResponse

                    ' With no resolver, LoadXml will not fetch external DTDs or entities named in
                    ' the reply; LoadXml sits outside the Try, so malformed XML raises out of this
                    ' method.
                    MyXMLDoc.XmlResolver = Nothing
                    MyXMLDoc.LoadXml(tmpStr)
                    Try
                        ' SelectSingleNode returns Nothing when the path is absent, and reading
                        ' InnerText then throws, which the Catch turns into "ERROR".
                        tmpLicense = MyXMLDoc.SelectSingleNode("//Messages/Message/License").InnerText
                    Catch ex As Exception
                        tmpLicense = "ERROR"
                    End Try
                End If
            End If
        End With
        Return tmpLicense
    End Function
End Class
