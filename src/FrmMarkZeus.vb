' A registration form that reads the stored user name, machine id and application name from the
' AppTbl table of the SQLite file Foods.db3 next to the executable and shows them in text boxes.
' When OK is pressed, it checks the user name and e-mail, then posts them to a web script together
' with the Windows user name, MAC address and machine id. After that it writes the user name and
' machine id back into AppTbl. The connection string built in Load and the Action field are shared
' state that every later database and web call depends on.
Imports System.IO
Imports System.Resources
Imports System.Management
Imports System.Text.RegularExpressions

Public Class frmMarkZeus
    ''' <summary>
    ''' Full path of the database file, set in Load; UpDate_AppTbl refuses to write while it is
    ''' still empty.
    ''' </summary>
    Dim W_SqliteFile As String = ""
    ''' <summary>
    ''' Connection string built once in Load and used by TestDBfile, Rd_AppTbl and UpDate_AppTbl, so
    ''' Load must run before any of them.
    ''' </summary>
    Dim StdDirSqlite As String = ""
    ''' <summary>
    ''' Request type read by ShowMessages to pick its branch; Registration and RegisterMe set it
    ''' before the web call.
    ''' </summary>
    Private Action As String
    ''' <summary>
    ''' Loads message and caption strings by key from the named resource, finding it through the
    ''' assembly that holds FrmPerson.
    ''' </summary>
    Private RM As New ResourceManager("LanroTo.resources", GetType(FrmPerson).Assembly)

    Private Sub frmMarkZeus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim screen As Rectangle = System.Windows.Forms.SystemInformation.WorkingArea
        ' The "/" yields a Double that is rounded when assigned to Integer; e.g. width 1921 and
        ' form 800 give 560.5, which banker's rounding turns into 560.
        Dim left As Integer = screen.Left + ((screen.Width - Me.Width) / 2)
        Dim top As Integer = screen.Top + ((screen.Height - Me.Height) / 2)
        Me.Location = New System.Drawing.Point(left, top)

        Me.MaximizeBox = False

        ' The count includes this process, so more than one means another copy with the same
        ' executable name is already running.
        If CheckInstanceOfApp() > 1 Then
            Application.Exit()
            Me.Close()
        End If
        '
        '
        ChkBxEnCrypt.Checked = True

        ' The box is forced on and hidden, so the branch below always takes the password-bearing
        ' connection string.
        ChkBxEnCrypt.Visible = False
        W_SqliteFile = Application.StartupPath & "\Foods.db3"
        If ChkBxEnCrypt.Checked Then
            StdDirSqlite = "Data Source=" & W_SqliteFile & ";New=True;Compress=True;Synchronous=Off;Password=DB_PASSWORD_PLACEHOLDER"
        Else
            StdDirSqlite = "Data Source=" & W_SqliteFile & ";New=True;Compress=True;Synchronous=Off"
        End If

        '

        If TestDBfile() Then
            Rd_AppTbl()
        End If

    End Sub


    Private Function CheckInstanceOfApp() As Integer
        Dim processes As System.Diagnostics.Process()
        Dim currentProcess = System.Diagnostics.Process.GetCurrentProcess()
        Dim ModuleName = currentProcess.MainModule.ModuleName
        Dim ProcessName As String
        ProcessName = System.IO.Path.GetFileNameWithoutExtension(ModuleName)
        processes = System.Diagnostics.Process.GetProcessesByName(ProcessName)
        ' Processes are matched by name only, so any unrelated program with the same file name
        ' also raises this count.
        Return processes.Length
    End Function

    Public Function GetProcessorId() As String
        Dim msc As New System.Management.SelectQuery("Win32_processor")
        Dim obj As New System.Management.ManagementObjectSearcher(msc)
        Dim entry As System.Management.ManagementObject
        Dim W_CPUid As String = ""
        ' When several processor objects are returned, each overwrites the last, so the id of the
        ' final one is returned, or "" if none.
        For Each entry In obj.Get()
            W_CPUid = entry.Item("processorId").ToString()
        Next
        Return W_CPUid
    End Function

    Private Function OpenDBFile() As String
        Dim openFileDialog1 As New OpenFileDialog()
        Dim WStr As String = ""

        Dim W_Msg As String = ""
        Dim W_Ans As String = ""
        W_Msg = "Επέλεξε τη Βάση Δεδομένων της Εφαρμογής <<Εφαρμογή.db3>>"
        W_Ans = MsgBox(W_Msg, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.YesNo, "Βάσεις Δεδομένων της Εφαρμογής")
        openFileDialog1.FileName = "Εφαρμογή.db3"
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            WStr = openFileDialog1.FileName
        End If
        OpenDBFile = WStr
    End Function

    Private Function TestDBfile() As Boolean

        On Error GoTo ErrorHandler
        '
        Dim SQLiteDB_Connection As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim SQLite_Command As New SQLite.SQLiteCommand
        '
        Dim SQLite_Query As String = ""
        Dim SQLite_DataReader As SQLite.SQLiteDataReader
        Dim W_COUNTER As String = ""
        '
        'Validate_SQLiteServer_Table   I Do not know if the table object already exists. SO i get the sqlite_master table
        SQLite_Query = "SELECT name FROM sqlite_master WHERE type='table' AND name='AppTbl'"
        SQLiteDB_Connection.Open()
        SQLite_Command.CommandText = SQLite_Query
        SQLite_Command.Connection = SQLiteDB_Connection
        SQLite_DataReader = SQLite_Command.ExecuteReader()
        '
        If SQLite_DataReader.HasRows Then
            SQLiteDB_Connection.Close()
            Return True
        Else
            MessageBox.Show(RM.GetString("M_TestDB0001"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            SQLiteDB_Connection.Close()
            Return False
        End If
        Exit Function
' Any failure above, including opening the file, lands here; the user sees the error text and the
' caller gets False.
ErrorHandler:
        MsgBox("Error: " & Err.Description)
        SQLiteDB_Connection.Close()
        Return False
    End Function

    Private Function Rd_AppTbl()
        Dim SQLiteDB_Connection As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim SQLite_Command As New SQLite.SQLiteCommand
        '
        Dim SQLite_Query As String = ""
        Dim SQLite_DataReader As SQLite.SQLiteDataReader

        Dim z_app_id As String
        Dim W_FolderName As String = ""
        Dim W_FileName As String = ""
        Dim W_app_val As String = ""


        SQLite_Query = "SELECT * FROM AppTbl "
        SQLiteDB_Connection.Open()
        SQLite_Command.CommandText = SQLite_Query
        SQLite_Command.Connection = SQLiteDB_Connection
        SQLite_DataReader = SQLite_Command.ExecuteReader()
        '
        While SQLite_DataReader.Read()
            z_app_id = CheckDBNull(SQLite_DataReader("app_id"), enumObjectType.StrType)
            W_app_val = CheckDBNull(SQLite_DataReader("app_val"), enumObjectType.StrType)
            If z_app_id = "user" Then
                TxtUser.Text = W_app_val
            End If
            If z_app_id = "cpu_id" Then
                TxtPrsrId.Text = W_app_val
            End If
            If z_app_id = "app_name" Then
                TxtAppName.Text = W_app_val
            End If
        End While
        SQLiteDB_Connection.Close()
        ' Returns the app_val of the last row read, whatever its key, or "" when the table is
        ' empty.
        Rd_AppTbl = W_app_val
    End Function

    Private Function Registration() As Boolean
        Action = "WrtNewUsr"
        ' Even when the web registration fails, the warning is shown and the local table is still
        ' updated, so success then depends only on UpDate_AppTbl.
        If RegisterMe() Then
            ' And then write username, cpu-ID to AppTbl
            If UpDate_AppTbl() Then
                Return True
            Else
                MessageBox.Show(RM.GetString("M_Regist_0001"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Else  ' And then write username, cpu-ID to AppTbl
            MessageBox.Show(RM.GetString("M_Regist_0002"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            If UpDate_AppTbl() Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Function UpDate_AppTbl() As Boolean
        On Error GoTo ErrorHandler
        '
        Dim SQLiteDB_Connection As New SQLite.SQLiteConnection(StdDirSqlite)
        Dim SQLite_Command As New SQLite.SQLiteCommand
        '
        Dim SQLite_Query As String = ""
        '
        If W_SqliteFile = "" Then
            Return False
        End If
        ' Checks run in this order and stop at the first failure, each with its own resource
        ' message.
        If TxtUser.Text = "N/A" Or TxtUser.Text = "" Then
            MessageBox.Show(RM.GetString("M_Updt_AppTbl_0001"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If TxteMail.Text = "N/A" Or TxtUser.Text = "" Then
            MessageBox.Show(RM.GetString("M_Updt_AppTbl_0002"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' The stored id comes from FrmRentador.Get_OrganonId and replaces whatever Rd_AppTbl
        ' displayed.
        TxtPrsrId.Text = FrmRentador.Get_OrganonId()
        '
        SQLiteDB_Connection.Open()
        SQLite_Command.Connection = SQLiteDB_Connection
        ' UPDATE only changes rows that already exist; if AppTbl has no 'user' or 'cpu_id' row
        ' nothing is written and the method still returns True.
        SQLite_Query = "UPDATE AppTbl SET app_val = @app_val WHERE app_id = 'user' "
        SQLite_Command.CommandText = SQLite_Query
        ' The same command and parameter name are reused, so the old parameter is cleared before
        ' each new value is added.
        SQLite_Command.Parameters.Clear()
        SQLite_Command.Parameters.AddWithValue("@app_val", TxtUser.Text)
        SQLite_Command.ExecuteNonQuery()
        SQLite_Query = " UPDATE AppTbl SET app_val = @app_val WHERE app_id = 'cpu_id' "
        SQLite_Command.CommandText = SQLite_Query
        SQLite_Command.Parameters.Clear()
        SQLite_Command.Parameters.AddWithValue("@app_val", TxtPrsrId.Text)
        SQLite_Command.ExecuteNonQuery()
        SQLiteDB_Connection.Close()
        Return True

        Exit Function
ErrorHandler:
        MsgBox("Error: " & Err.Description)
        SQLiteDB_Connection.Close()
        Return False
    End Function

    Public Function Look4Dir() As String
        Dim dr_array() As String
        dr_array = Directory.GetLogicalDrives()
        For dr_list As Long = dr_array.GetLowerBound(0) To dr_array.GetUpperBound(0)
            Dim W_AvlosDir As String
            ' GetLogicalDrives returns roots such as "C:\", so this yields "C:\avlos"; the first
            ' drive that has the folder wins.
            W_AvlosDir = dr_array(dr_list) & "avlos"
            If Directory.Exists(W_AvlosDir) Then
                Look4Dir = W_AvlosDir
                Return Look4Dir
            End If
        Next dr_list
        Return "N/A"
    End Function

    Private Function RegisterMe() As Boolean
        Action = "WrtNewUsr"  ' register phpmyadmin single Table ->regtable and when you change PC - > UpdateCPUid
        Dim mUserComObj As String = ""
        Dim mUserComID As String = ""
        Dim mUserComName As String = ""
        Dim mUserComEMail As String = ""
        Dim mUserComData As String = ""
        Dim W_ViewStr As String = ""

        Dim WView As String = ""
        ''Stat, applicationuser, operatingsystemuser, email, appname, snum, macaddr, license
        WView = "&stat=0"
        WView += "&appuser=" & TxtUser.Text
        WView += "&winuser=" & GetUsr()
        WView += "&email=" & TxteMail.Text
        WView += "&appname=" & TxtAppName.Text
        ' The serial number comes from the same call that UpDate_AppTbl later stores as cpu_id.
        WView += "&snum=" & FrmRentador.Get_OrganonId()
        WView += "&macaddr=" & GetMACAddress()
        WView += "&license=0"
        '''''''''''''''''''''''
        RegisterMe = ShowMessages(WView)
        '
    End Function

    Private Function ShowMessages(View As String) As Boolean
        Dim WebResp As Boolean
        Dim XMLresponse As String

        ' W_WebSite and W_PreFix are read from outside this class; the database name is set only
        ' for that one prefix and is otherwise left as WebBridge has it.
        Dim bridge As New WebBridge
        With bridge
            .URL = W_WebSite & "/regusers_jalrolia.php"
            '
            If W_PreFix = "hzeysi" Then
                .DbName = W_PreFix & "_regdb"
            End If
            .TblName = "regtable"
            .Action = Action
            .PostData = "view=" & View
            Select Case Action
                Case "WrtNewUsr", "UpdtUsr"
                    If .Connect() Then
                        XMLresponse = .XMLResponse
                        ' Success is judged only by the word "Successful" appearing anywhere in
                        ' the server's reply.
                        If XMLresponse.Contains("Successful") Then
                            WebResp = True
                        Else
                            WebResp = False
                        End If
                    Else
                        WebResp = False
                    End If
                ' This branch never sets WebResp, so it keeps its default of False.
                Case "DispAllUsrs"
                    If .Connect() Then
                    End If
            End Select
        End With
        ShowMessages = WebResp

    End Function

    Public Function GetUsr() As String
        Return System.Environment.UserName  'User Name of the Windows Session
    End Function

    Public Function ValidateEmail(ByVal email As String) As Boolean
        ' Needs at least one non-@ character, an @, then at least one more character: "a@b" and
        ' "a@b@c" pass, "@b" and "a@" fail.
        Dim rgx As New Regex("^(?<user>[^@]+)@(?<host>.+)$")
        Dim mtch As Match = rgx.Match(email)
        ValidateEmail = mtch.Success
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' The button stays disabled while the blocking database and web calls run and is
        ' re-enabled on every path that leaves the form open.
        Me.BtnOK.Enabled = False
        ' W_RegResult lives outside this form and is reset here, so it is True only after a
        ' successful Registration in this click.
        W_RegResult = False
        '
        If TxtUser.Text = " " Or TxtUser.Text = "" Then
            MessageBox.Show(RM.GetString("M_Updt_AppTbl_0001"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            BtnOK.Enabled = True
            Exit Sub
        End If
        '
        If TxteMail.Text = " " Or TxteMail.Text = "" Then
            MessageBox.Show(RM.GetString("M_Updt_AppTbl_0002"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            BtnOK.Enabled = True
            Exit Sub
        End If
        '
        If Not ValidateEmail(TxteMail.Text) Then
            MessageBox.Show(RM.GetString("M_Updt_AppTbl_0002"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            BtnOK.Enabled = True
            Exit Sub
        End If
        '
        If Registration() Then
            W_RegResult = True
            MessageBox.Show(RM.GetString("M_BtnOK_0001"), RM.GetString("M_Caption_0001"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If
        BtnOK.Enabled = True

    End Sub

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub
End Class
