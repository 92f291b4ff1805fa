Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Text
Imports System.Management
Imports System.Data.SQLite

''' <summary>
''' Module-level fields act as process-wide state shared by every form. The W_ fields describing the
''' machine and the access dates are filled by AvlCrtAdminFile or AvlRdAdminFile, and
''' AvlWrtAdminFile reads them back. Functions that return status text put a three-digit code at the
''' front ("000", "001", "003", "004") and the message after it.
''' </summary>
Module [Global]

    ''' <summary>
    ''' RemainsDays1 is written only by DisplayApplicationStatus, and only while days remain.
    ''' GetValueFromReg reads it afterwards to decide whether the trial is over. If no earlier call
    ''' has set it, it stays 0 and counts as expired.
    ''' </summary>
    Private Last As String, First As String, RemainsDays As String, _
         strOldDay As String, strOldMonth As String, strOldYear As String, RemainsDays1 As Integer, _
    mintSystem_UsedTrialDays As Integer
    ''' <summary>
    ''' WriteValue sets StartDate, LastDate and FinalDate when the trial registry entry is first
    ''' created. SaveLastAceessDateTime and SaveErrorAceess overwrite FinalDateTime with the coded
    ''' access date.
    ''' </summary>
    Public StartDate As String, LastDate As String, FinalDate As String, _
         FinalDateTime As String

    Public Const Render As Integer = 0
    Public Const Owner As Integer = 1
    Public Const Kanoniko As Integer = 0
    Public Const Keno As Integer = 1
    Public Const Apalagi As Integer = 2
    Public Const Koinoxrista As Integer = 1
    Public Const Thermansi As Integer = 2
    Public Const Asanser As Integer = 3
    Public Const TM As Integer = 4
    Public Const Isoposa As Integer = 5
    ''' <summary>
    ''' Each Rmv_ value is its counterpart above plus 100, so 101 pairs with Koinoxrista = 1.
    ''' ReadKeyFile also uses Rmv_Isoposa (105) as a character position in the key file.
    ''' </summary>
    Public Const Rmv_Koinoxrista As Integer = 101
    Public Const Rmv_Thermansi As Integer = 102
    Public Const Rmv_Asanser As Integer = 103
    Public Const Rmv_TM As Integer = 104
    Public Const Rmv_Isoposa As Integer = 105
    Public Const Patch_Val As Integer = 300

    ''' <summary>
    ''' The form is created when the module is first initialised, before any caller assigns it.
    ''' </summary>
    Public cur As New Form
    Public W_Password As String
    Public W_UserName As String
    Public W_Onoma As String
    Public W_Date As String
    Public W_KodikosDapanis_id As Long
    Public SW_Answer As Integer
    Public SW_EgrPlr As Integer

    Public StrPerson As String
    Public W_SimeraKey As String
    Public W_FlatState As Integer

    Public W_VerType As String
    Public W_InitDate As String
    Public W_FirstDate As String
    Public W_LastAccsDate As String

    ''' <summary>
    ''' After AvlCrtAdminFile or AvlRdAdminFile these four fields hold "name=value" text such as
    ''' "id1=" followed by the volume serial, not the bare values.
    ''' </summary>
    Public W_VolumeId As String
    Public W_MotherBrdId As String
    Public W_MacAddr As String
    Public W_CpuId As String

    ''' <summary>
    ''' W_Key has the form "key=" plus seven comma-separated ChkPoint sums, one per stored
    ''' admin-file line, in file order.
    ''' </summary>
    Public W_Key As String
    Public W_DaysLeft As String
    Public W_RegDialogSwitch As Integer

    Public W_dbFiles As String
    Public W_SqliteFile As String
    Public StdDirSqlite As String
    Public StrStdDir As String
    Public EktypDirCon As String

    Public strSQL As String
    Public i As Integer
    Public ConStr As String
    Public Dapda As OleDbDataAdapter
    Public Dapds As DataSet
    Public StdDirCon As String

    Public W_LName As String
    Public W_FName As String
    Public W_PersonId As Integer

    Public W_YY As String
    Public W_MM As String
    Public W_DD As String
    Public W_YIdx As Int32
    Public W_MIdx As Int32
    Public W_DIdx As Int32

    Public W_EyeClr As String
    Public W_HairClr As String
    Public W_EyeClrIdx As Int32
    Public W_HairClrIdx As Int32

    Public W_EatBhvrPls As Int32
    Public W_EatBhvrMns As Int32


    Public W_Sxolio As String
    Public W_LastUpdate As String

    Public W_RegResult As Boolean

    Public W_TxtWriter As String

    Public W_WebSite As String
    Public W_PreFix As String
    Public W_Lang As Int32

    ''' <summary>
    ''' These defaults are non-empty, so ChkInputFields counts height and weight as missing only
    ''' after a caller clears them.
    ''' </summary>
    Public W_Hght As String = "160"
    Public W_Weight As String = "70"
    Public W_Sex As Int32 = 1
    ''' <summary>
    ''' When objects such as PersonType or FoodType are added to this list box, the text it shows
    ''' comes from their ToString.
    ''' </summary>
    Public W_Modalities As New ListBox
    Public Enum Patch
        StartTone = 1
        StopTone = 0
    End Enum
    Public Enum TestPatch
        UnTouched = 0
        Touched = 1
        Completion = 2
        Renewal = 3
        Errror = 4
    End Enum
    Public Enum enumObjectType
        StrType
        IntType
        DblType
    End Enum
    ''' <summary>
    ''' The result starts out as obj, so an IntType or DblType value that is not DBNull comes back
    ''' unchanged, boxed as Object. For example, a DBNull with IntType returns 0, and the text
    ''' O'Brien with StrType returns O!Brien.
    ''' </summary>
    Public Function CheckDBNull(obj As Object, Optional ByVal ObjectType As enumObjectType = enumObjectType.StrType) As Object

        'If objectType is StrType then
        '   if obj is DBNull then return "N/A" otherwise return the value with ' replaced by !
        '
        'If objectType is IntType then
        '   if obj is DBNull then return 0 otherwise return value of the object
        '
        'If objectType is DblType then
        '   if obj is DBNull then return 0.0 otherwise return value of the object

        CheckDBNull = obj
        ' StrType is tested first with IsDBNull, so DBNull never reaches CStr. A non-null value
        ' that CStr cannot convert throws out of this function.
        If ObjectType = enumObjectType.StrType And IsDBNull(obj) Then
            CheckDBNull = "N/A"
        ElseIf ObjectType = enumObjectType.StrType Then
            Dim CleanString As String = ""
            Dim myString As String = CStr(obj)
            CleanString = Replace(myString, "'", "!")
            CheckDBNull = CleanString
        ElseIf ObjectType = enumObjectType.IntType And IsDBNull(obj) Then
            CheckDBNull = 0
        ElseIf ObjectType = enumObjectType.DblType And IsDBNull(obj) Then
            CheckDBNull = 0.0
        End If
    End Function
    ''' <summary>
    ''' ToString returns "Last - First", so list controls show the last name first. GetId widens the
    ''' Integer id to Long.
    ''' </summary>
    Public Structure PersonType
        Public id As Integer
        Public FrName As String
        Public LstName As String

        Public Sub New(ByVal _id As Integer, ByVal _FrName As String, ByVal _LstName As String)
            Me.id = _id
            Me.FrName = _FrName
            Me.LstName = _LstName
        End Sub

        Public Overrides Function ToString() As String
            Return Me.LstName + " - " + Me.FrName
        End Function

        Public Function GetId() As Long
            Return Me.id
        End Function

        Public Function FirstName() As String
            Return Me.FrName
        End Function

        Public Function LastName() As String
            Return Me.LstName
        End Function

    End Structure
    ''' <summary>
    ''' StWeight and the two ids are stored exactly as passed, with no range check.
    ''' </summary>
    Public Structure FoodType
        Public GroupId As Integer
        Public FoodId As Integer
        Public StWeight As Integer
        Public title As String

        Public Sub New(ByVal _GroupId As Integer, ByVal _FoodId As Integer, ByVal _StWeight As Integer, ByVal _title As String)
            Me.GroupId = _GroupId
            Me.FoodId = _FoodId
            Me.StWeight = _StWeight
            Me.title = _title
            ' In VB a Nothing string compares equal to "", so both a null title and an empty title
            ' become "N/A".
            If Me.title = "" Then Me.title = "N/A"
        End Sub

        Public Overrides Function ToString() As String
            Return Me.title
        End Function

        Public Function GetGroupId() As Integer
            Return Me.GroupId
        End Function

        Public Function GetFoodId() As Integer
            Return Me.FoodId
        End Function

        Public Function GetStWeight() As Integer
            Return Me.StWeight
        End Function

    End Structure


    ''' <summary>
    ''' Creates the hidden admin file only when it does not exist yet. It returns True after writing
    ''' it and False when a file is already there, leaving that file untouched. The file has seven
    ''' coded lines followed by the plain key line, the layout AvlRdAdminFile reads back.
    ''' </summary>
    Public Function AvlCrtAdminFile(FlPath As String) As Boolean
        Dim mDay As Integer
        Dim mYear As Integer
        Dim fInfo As IO.FileInfo
        Dim objWriter As System.IO.StreamWriter

        If System.IO.File.Exists(FlPath) Then
        Else

            ' Dates are stored as day-of-year and year. For example, 14 February 2024 gives
            ' "dt1=45,2024".
            mDay = Today.DayOfYear
            mYear = Today.Year
            W_VerType = "vt=" & "0000"
            W_InitDate = "dt1=" & CStr(mDay) & "," & CStr(mYear)
            W_LastAccsDate = "dt2=" & CStr(mDay) & "," & CStr(mYear)

            ' The four hardware ids come from WMI queries on the C: volume, the baseboard, the
            ' first IP-enabled adapter and the processor.
            W_VolumeId = "id1=" & [Global].GetVolumeSerial("C")
            W_MotherBrdId = "id2=" & [Global].GetMotherBoardID
            W_MacAddr = "id3=" & [Global].GetMACAddress
            W_CpuId = "id4=" & [Global].GetProcessorId
            ' The key is made from the plain lines, not the coded ones. This lets AvlRdAdminFile
            ' rebuild it from the decoded lines and compare.
            W_Key = "key=" & _
                    [Global].ChkPoint(W_VerType) & "," & _
                    [Global].ChkPoint(W_InitDate) & "," & _
                    [Global].ChkPoint(W_LastAccsDate) & "," & _
                    [Global].ChkPoint(W_VolumeId) & "," & _
                    [Global].ChkPoint(W_MotherBrdId)
            W_Key = W_Key & "," & _
                    [Global].ChkPoint(W_MacAddr) & "," & _
                    [Global].ChkPoint(W_CpuId)


            ' With append set to False the file is created fresh. UTF-8 is used because Coding can
            ' output punctuation and letters outside the digit range.
            objWriter = New System.IO.StreamWriter(FlPath, False, System.Text.Encoding.UTF8)
            objWriter.WriteLine([Global].Coding(W_VerType))
            objWriter.WriteLine([Global].Coding(W_InitDate))
            objWriter.WriteLine([Global].Coding(W_LastAccsDate))
            objWriter.WriteLine([Global].Coding(W_VolumeId))
            objWriter.WriteLine([Global].Coding(W_MotherBrdId))

            objWriter.WriteLine([Global].Coding(W_MacAddr))
            objWriter.WriteLine([Global].Coding(W_CpuId))
            objWriter.WriteLine(W_Key)
            objWriter.Close()
            fInfo = My.Computer.FileSystem.GetFileInfo(FlPath)
            ' Assigning Hidden replaces the file's other attributes instead of adding to them.
            fInfo.Attributes = IO.FileAttributes.Hidden

            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Reads the eight lines in the order AvlCrtAdminFile and AvlWrtAdminFile write them. If the
    ''' file is missing it returns False. It also returns False, after an error box, when the
    ''' rebuilt key or the current C: volume serial differs from what is stored. The W_ fields keep
    ''' the decoded values even when a check fails.
    ''' </summary>
    Public Function AvlRdAdminFile(FILE_NAME As String) As Boolean
        Dim KeyFull As String

        If (System.IO.File.Exists(FILE_NAME) = True) Then

            Dim objReader As New System.IO.StreamReader(FILE_NAME)

            W_VerType = [Global].DeCoding(objReader.ReadLine())
            W_InitDate = [Global].DeCoding(objReader.ReadLine())
            W_LastAccsDate = [Global].DeCoding(objReader.ReadLine())

            W_VolumeId = [Global].DeCoding(objReader.ReadLine())

            W_MotherBrdId = [Global].DeCoding(objReader.ReadLine())
            W_MacAddr = [Global].DeCoding(objReader.ReadLine())
            W_CpuId = [Global].DeCoding(objReader.ReadLine())
            ' The key line is stored without coding, so it is read back as is.
            W_Key = objReader.ReadLine()
            objReader.Close()

            Dim Vol_Id As String

            KeyFull = "key=" & _
                       [Global].ChkPoint(W_VerType) & "," & _
                       [Global].ChkPoint(W_InitDate) & "," & _
                       [Global].ChkPoint(W_LastAccsDate) & "," & _
                       [Global].ChkPoint(W_VolumeId) & "," & _
                       [Global].ChkPoint(W_MotherBrdId)
            KeyFull = KeyFull & "," & _
                    [Global].ChkPoint(W_MacAddr) & "," & _
                   [Global].ChkPoint(W_CpuId)


            ' KeyFull and W_Key are both built from the same seven decoded strings. A change to
            ' any one line alters that line's sum and breaks the match.
            If KeyFull = W_Key Then
            Else
                MessageBox.Show("Λάθος κωδικός χρήσης", "Διαχείριση Κοινοχρήστων Δαπανών", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' The current serial gets the same "id1=" prefix so it can be compared directly with
            ' the decoded line.
            Vol_Id = "id1=" & GetVolumeSerial("C")
            If Not (Vol_Id = W_VolumeId) Then
                MessageBox.Show("Λάθος κωδικός χρήσης", "Διαχείριση Κοινοχρήστων Δαπανών", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If
        Else
            Exit Function
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns the Windows system directory. Application.StartupPath is used only if that comes
    ''' back empty. The split PATH entries do not affect the result.
    ''' </summary>
    Public Function AvlSystemPath() As String
        Dim astrEnvironmentPath() As String
        Dim FullFilepath As String

        astrEnvironmentPath = Split(System.Environment.GetEnvironmentVariable("PATH"), ";")
        FullFilepath = System.Environment.SystemDirectory

        If FullFilepath = "" Then FullFilepath = Application.StartupPath
        Return FullFilepath

    End Function
    ''' <summary>
    ''' Rebuilds W_Key from the current W_ fields, so callers must update a field such as
    ''' W_LastAccsDate before calling. It rewrites the file only when it already exists, using the
    ''' same layout as AvlCrtAdminFile.
    ''' </summary>
    Public Function AvlWrtAdminFile(FlPath As String) As Boolean
        W_Key = "key=" & _
               [Global].ChkPoint(W_VerType) & "," & _
               [Global].ChkPoint(W_InitDate) & "," & _
               [Global].ChkPoint(W_LastAccsDate) & "," & _
               [Global].ChkPoint(W_VolumeId) & "," & _
               [Global].ChkPoint(W_MotherBrdId)
        W_Key = W_Key & "," & _
                [Global].ChkPoint(W_MacAddr) & "," & _
                [Global].ChkPoint(W_CpuId)

        If (System.IO.File.Exists(FlPath) = True) Then

            Dim fInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(FlPath)
            ' The Hidden attribute is cleared first because .NET refuses to overwrite a hidden
            ' file when it opens the file in create mode.
            fInfo.Attributes = IO.FileAttributes.Normal

            ' Create an instance of StreamWriter to write text to a file.
            Dim objWriter As New System.IO.StreamWriter(FlPath, False, System.Text.Encoding.UTF8)

            objWriter.WriteLine([Global].Coding(W_VerType))
            objWriter.WriteLine([Global].Coding(W_InitDate))
            objWriter.WriteLine([Global].Coding(W_LastAccsDate))
            objWriter.WriteLine([Global].Coding(W_VolumeId))
            objWriter.WriteLine([Global].Coding(W_MotherBrdId))

            objWriter.WriteLine([Global].Coding(W_MacAddr))
            objWriter.WriteLine([Global].Coding(W_CpuId))

            objWriter.WriteLine(W_Key)
            objWriter.Close()
            ' fInfo still holds the Normal attribute set before the write, so this OR adds Hidden
            ' back.
            fInfo.Attributes = fInfo.Attributes Or IO.FileAttributes.Hidden
        End If
    End Function
    ''' <summary>
    ''' Takes the MAC of the first adapter whose IPEnabled flag is true and removes the colons. For
    ''' example, "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E". It returns an empty string if no
    ''' adapter qualifies.
    ''' </summary>
    Friend Function GetMACAddress() As String
        ' Generate a Management Class from the Win32_NetworkAdapterConfiguration class
        Dim networkConfig As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        ' Using the class, generate a collection of our management object instances 
        Dim managementObjectCollection As ManagementObjectCollection = networkConfig.GetInstances()
        ' Initialize a MAC address placeholder
        Dim MAC As String = String.Empty

        For Each managementObject As ManagementObject In managementObjectCollection
            ' If we have not yet grabbed the MAC address 
            If (MAC.Equals(String.Empty)) Then
                ' If this adapters IP services are enabled then grab the MAC address.
                If CBool(managementObject("IPEnabled")) Then MAC = managementObject("MacAddress").ToString()
                managementObject.Dispose()
            End If
            ' Stripping runs on every pass, but once MAC is set later adapters are skipped, so the
            ' value does not change again.
            MAC = MAC.Replace(":", String.Empty)
        Next
        Return MAC
    End Function

    ''' <summary>
    ''' Binds to the WMI Win32_LogicalDisk instance whose DeviceID is the letter plus a colon, for
    ''' example "C:". It returns that volume's serial as WMI reports it.
    ''' </summary>
    Friend Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        Dim disk As Management.ManagementObject = New Management.ManagementObject( _
        String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
        disk.Get()
        Return disk("VolumeSerialNumber").ToString()
    End Function
    ''' <summary>
    ''' If several baseboard instances exist, the last one's serial wins. With none it returns an
    ''' empty string.
    ''' </summary>
    Friend Function GetMotherBoardID() As String
        Dim strMotherBoardID As String = String.Empty
        Dim query As SelectQuery = New SelectQuery("Win32_BaseBoard")
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Dim info As ManagementObject
        For Each info In search.Get()
            strMotherBoardID = info("SerialNumber").ToString()
        Next
        Return strMotherBoardID
    End Function
    ' get processor id
    Public Function GetProcessorId() As String
        Dim strProcessorId As String = String.Empty
        Dim query As SelectQuery = New SelectQuery("Win32_processor")
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Dim info As ManagementObject
        For Each info In search.Get()
            strProcessorId = info("processorId").ToString()
        Next
        Return strProcessorId
    End Function
    ''' <summary>
    ''' Adds up the UTF-16 code of every character and returns the total as decimal text. For
    ''' example, "vt=0000" gives 118+116+61+4×48 = 487, so it returns "487".
    ''' </summary>
    Public Function ChkPoint(Str As String) As String
        Dim j, I, sum As Integer
        Dim myStr As String
        Dim myChar As Char

        sum = 0
        For I = 0 To Str.Length - 1
            myChar = Mid(Str, I + 1, 1)
            sum = sum + AscW(myChar)
        Next I
        myStr = sum.ToString
        Return myStr
    End Function
    ''' <summary>
    ''' Substitutes each input character by position. It finds the character in Str, the run of
    ''' codes 35 to 125 (the loop stops at 91 of Str's 92 characters), and emits the pstring
    ''' character at the same position. Characters outside that run, such as space, '!', '"' and
    ''' '~', are dropped, so the output can be shorter than the input.
    ''' </summary>
    Public Function Coding(InStr As String) As String
        Dim pstring, Str, CodString As String
        Dim I, Lenght, J As Integer

        Coding = ""
        Str = ""
        pstring = "/$.&'(*+,-#)%VKYW4ZHIXL:?;<@=>QA1U2EOPRS03BFC5D7G8MJ6N9T[\]^_`enotuvlmqadbcpwxrskyzfghij}{|~"
        For J = 35 To 126
            Str = Str & ChrW(J)
        Next J
        Lenght = InStr.Length
        For J = 1 To Lenght
            For I = 1 To 91
                If Mid(InStr, J, 1) = Mid(Str, I, 1) Then
                    Coding = Coding & Mid(pstring, I, 1)
                    Exit For
                End If
            Next I
        Next J
        Return Coding
    End Function

    ''' <summary>
    ''' Does the inverse lookup of Coding: it finds each character in pstring and emits the Str
    ''' character at that position. Characters not found in pstring are dropped.
    ''' </summary>
    Public Function DeCoding(InStr As String) As String
        Dim pstring, Str, CodString As String
        Dim I, Lenght, J As Integer

        DeCoding = ""
        Str = ""
        pstring = "/$.&'(*+,-#)%VKYW4ZHIXL:?;<@=>QA1U2EOPRS03BFC5D7G8MJ6N9T[\]^_`enotuvlmqadbcpwxrskyzfghij}{|~"
        For J = 35 To 126
            Str = Str & ChrW(J)
        Next J
        Lenght = InStr.Length
        For J = 1 To Lenght
            For I = 1 To 91
                If Mid(InStr, J, 1) = Mid(pstring, I, 1) Then
                    DeCoding = DeCoding & Mid(Str, I, 1)
                    Exit For
                End If
            Next I
        Next J
        Return DeCoding

    End Function

    ''' <summary>
    ''' Opens HKLM\Software\1602 for writing and creates it if it is missing. Rkey 1 increments T1
    ''' and Rkey 3 increments T3, and a counter above 99999 wraps back to 1. Any other Rkey only
    ''' reads. Writing under HKLM usually needs elevated rights, and any exception makes the
    ''' function return False.
    ''' </summary>
    Public Function WriteReg1602(Rkey As Integer) As Boolean

        Dim mRegKey As Microsoft.Win32.RegistryKey
        Dim T1 As Integer, T3 As Integer
        Try
            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\1602", True)
            If (mRegKey Is Nothing) Then 'Create node and values if they don't exist
                mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                mRegKey.CreateSubKey("1602")
                T1 = 1 : T3 = 1
                mRegKey.SetValue("T1", T1) : mRegKey.SetValue("T3", T3)
                mRegKey.Close()
            End If
            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\1602", True)

            T1 = mRegKey.GetValue("T1")
            T3 = mRegKey.GetValue("T3")

            Select Case Rkey
                Case 1
                    T1 += 1
                    If T1 > 99999 Then T1 = 1
                    mRegKey.SetValue("T1", T1)

                Case 3
                    T3 += 1
                    If T3 > 99999 Then T3 = 1
                    mRegKey.SetValue("T3", T3)

            End Select
            mRegKey.Close()

            Return True
        Catch exp As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns T1 from HKLM\Software\1602. It returns 0 if the key is missing or an exception
    ''' occurs.
    ''' </summary>
    Public Function RdReg1602() As Integer

        Dim mRegKey As Microsoft.Win32.RegistryKey
        Dim W_ValidV As String
        Dim T1 As Integer, T3 As Integer
        Try
            W_ValidV = ""
            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\1602", True)
            If (mRegKey Is Nothing) Then
                Return 0
            End If

            T1 = mRegKey.GetValue("T1")
            T3 = mRegKey.GetValue("T3")
            Return T1

        Catch exp As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' The first run creates the Handling key and records the trial through WriteValue, returning
    ''' "OK" on success. Later runs return GetValueFromReg's status text. Any exception, for example
    ''' no write access to HKLM, gives the "003" status.
    ''' </summary>
    Public Function Regedit(TrialPeriod As Integer) As String
        Try
            Dim mRegKey As Microsoft.Win32.RegistryKey
            Dim W_ValidV As String
            W_ValidV = ""
            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)
            If (mRegKey Is Nothing) Then
                'create subkey
                mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                mRegKey.CreateSubKey("Talvilor\Handling")
                mRegKey.Close()
                'write value
                If Not WriteValue(TrialPeriod) = True Then
                    Return "003Χρειάζεται αυξημένα δικαιώματα ο χρήστης"
                End If
            Else
                'read value
                W_ValidV = GetValueFromReg(TrialPeriod)
                Return W_ValidV
            End If
        Catch exp As Exception
            Return "003Χρειάζεται αυξημένα δικαιώματα ο χρήστης"
        End Try
        Return "OK"
    End Function
    ''' <summary>
    ''' Returns 1 when the Handling key exists and 0 otherwise. Because the key is opened writable,
    ''' a permissions exception also gives 0.
    ''' </summary>
    Public Function RdRegTalvilor() As Integer
        Try
            Dim mRegKey As Microsoft.Win32.RegistryKey
            Dim W_ValidV As String
            W_ValidV = ""
            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)
            If (mRegKey Is Nothing) Then
                Return 0
            Else
                Return 1
            End If
        Catch exp As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Builds year text followed by day-of-year text, DaysNum days ahead, treating every year as
    ''' 365 days long. For example, day 360 plus 30 is 390, which becomes day 25 of the next year,
    ''' so 2024 gives "202525".
    ''' </summary>
    Public Function AddDays(DaysNum As Integer) As String
        Dim mYear As Integer
        Dim mStrDays As String
        Dim mDays As Integer

        mYear = Today.Year
        mDays = Today.DayOfYear + DaysNum
        If mDays > 365 Then
            mYear = mYear + 1
            mDays = mDays - 365
        End If

        mStrDays = mYear.ToString & mDays.ToString
        Return mStrDays

    End Function

    ''' <summary>
    ''' Writes the initial trial record into the Handling key, which must already exist. System_In
    ''' holds Coding("start;end"), System_Used holds today's coded date, Us and Uc hold the coded
    ''' volume and processor ids, and SIR and SUR hold the matching checksums. It returns False on
    ''' any exception.
    ''' </summary>
    Public Function WriteValue(TrialPeriod As Integer) As Boolean
        Dim mApplicationProductName As String = System.Windows.Forms.Application.ProductName
        Dim mProductVer As String = System.Windows.Forms.Application.ProductVersion
        Dim mAppLocalUserPath As String = System.Windows.Forms.Application.LocalUserAppDataPath
        Dim mAppExecutePath As String = System.Windows.Forms.Application.ExecutablePath

        Try
            Dim mRegKey As Microsoft.Win32.RegistryKey

            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)

            ' The day is not zero-padded, so day 5 of 2024 becomes "20245". Readers split on the
            ' first four characters for the year and treat the rest as the day.
            StartDate = Today.Year.ToString & Today.DayOfYear.ToString
            LastDate = AddDays(TrialPeriod)
            FinalDate = [Global].Coding(StartDate & ";" & LastDate)
            mRegKey.SetValue("System_In", FinalDate)

            Dim mStrDays As String = Today.Year.ToString & Today.DayOfYear.ToString
            Dim mCodestr As String = [Global].Coding(mStrDays)
            mRegKey.SetValue("System_Used", mCodestr)

            mRegKey.SetValue("AppName", mApplicationProductName)
            mRegKey.SetValue("AppVertion", mProductVer)
            mRegKey.SetValue("AppUPath", mAppLocalUserPath)
            mRegKey.SetValue("AppPath", mAppExecutePath)

            Dim Us As String
            Dim Uc As String

            Us = [Global].Coding([Global].GetVolumeSerial("C"))
            Uc = [Global].Coding([Global].GetProcessorId)

            mRegKey.SetValue("Us", Us)
            mRegKey.SetValue("Uc", Uc)


            Dim ChkpointStr As String

            ' SIR is the sum over the coded text. SUR, below, is the sum over the plain date text.
            ' The two checks in GetValueFromReg and GetLastAccessDateTime follow that same split.
            ChkpointStr = [Global].ChkPoint(FinalDate)
            mRegKey.SetValue("SIR", ChkpointStr)

            ChkpointStr = [Global].ChkPoint(mStrDays)
            mRegKey.SetValue("SUR", ChkpointStr)

            mRegKey.Flush()
            mRegKey.Close()
            Return True

        Catch exp As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Counts days from the given day-of-year and year to today. If the year is the same it returns
    ''' the difference, which is negative if the day lies ahead. If the year is the one before, it
    ''' adds 365, so day 350 of 2023 to day 10 of 2024 gives 25. Any other year gives -1.
    ''' </summary>
    Public Function DaysPassed(FDay As String, FYear As String) As Integer
        Dim mStrFromDay As Integer
        Dim mStrFromYear As Integer
        Dim mCurYear As Integer
        Dim mCurDay As Integer

        mStrFromDay = CInt(FDay)
        mStrFromYear = CInt(FYear)

        mCurYear = Today.Year
        mCurDay = Today.DayOfYear

        If mCurYear = mStrFromYear Then
            Return (mCurDay - mStrFromDay)
        ElseIf mCurYear = mStrFromYear + 1 Then
            Return (mCurDay - mStrFromDay) + 365
        End If

        Return -1
    End Function
    ''' <summary>
    ''' Validates the trial record. An empty System_In or a SIR mismatch gives the "004" tamper
    ''' text. Otherwise it parses the start date and computes the remaining days through
    ''' DisplayApplicationStatus. It then runs GetLastAccessDateTime and returns "001" with the days
    ''' left only when that check returns "LogIn".
    ''' </summary>
    Public Function GetValueFromReg(mintTrialPeriod As Integer) As String
        Dim W_ValidV As String
        Dim mChkPoint As String
        Dim StrFromDay As String, StrFromYear As String
        Dim strSystemUsed As String
        Dim mExtractStr As String
        Dim mStrArr(4) As String
        W_ValidV = ""

        Dim mRegKey As Microsoft.Win32.RegistryKey
        mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)

        strSystemUsed = CStr(mRegKey.GetValue("System_In"))
        mChkPoint = CStr(mRegKey.GetValue("SIR"))

        ' CStr of a missing value gives "", so a deleted System_In ends up here.
        If strSystemUsed = "" Then
            GetValueFromReg = "004Έχεις αλλάξει κάποια στοιχεία στην Εφαρμογή. ΕΧΑΣΕΣ ΤΟ ΔΙΚΑΙΩΜΑ ΔΟΚΙΜΑΣΤΙΚΗΣ ΧΡΗΣΗΣ."
            Exit Function
        End If

        mExtractStr = [Global].DeCoding(strSystemUsed)

        If [Global].ChkPoint(strSystemUsed) = mChkPoint Then

            ' The decoded text is "start;end", for example "202445;202475", so element 0 is the
            ' start date.
            mStrArr = mExtractStr.Split(";"c)
            Last = mStrArr(1)
            First = mStrArr(0)

            ' The year is the first four characters and the day-of-year is the rest: "202445"
            ' gives year "2024" and day "45".
            StrFromDay = First.Substring(4)
            StrFromYear = First.Substring(0, 4)
            RemainsDays = DisplayApplicationStatus([Global].DaysPassed(StrFromDay, StrFromYear), mintTrialPeriod)

            ' The check relies on RemainsDays1 set as a side effect of DisplayApplicationStatus.
            ' The text that function returns is not what decides here.
            If RemainsDays1 < 1 Then
                Return "004Η περίοδος δοκιμής τελείωσε!! Πρέπει να αγοράσετε την άδεια χρήσης"
            End If

            W_ValidV = GetLastAccessDateTime()

            If Not W_ValidV = "LogIn" Then
                Return W_ValidV
            End If

            Return "001Σου απομένουν " & RemainsDays1 & " ημέρες(α) για δωρεάν περίοδο δοκιμής."
        Else
            Return "004Έχεις αλλάξει κάποια στοιχεία στην Εφαρμογή. ΕΧΑΣΕΣ ΤΟ ΔΙΚΑΙΩΜΑ ΔΟΚΙΜΑΣΤΙΚΗΣ ΧΡΗΣΗΣ."
        End If

    End Function
    ''' <summary>
    ''' Decodes System_Used, the last recorded access date, and compares its checksum with SUR. It
    ''' then checks that today is not earlier than that date. It returns "LogIn" on success, a "004"
    ''' message on a mismatch or a backwards clock, and "003" on an exception.
    ''' </summary>
    Public Function GetLastAccessDateTime() As String
        Dim mChkPoint As String
        Dim mDays As Integer
        Dim mStrSystem_Used As String
        Dim mCodeStr As String
        Dim mExtractStr As String
        Dim StartDate As String
        Dim LastDate As String
        Dim mErrs As String

        Dim mRegKey As Microsoft.Win32.RegistryKey
        mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)
        mChkPoint = CStr(mRegKey.GetValue("SUR"))
        Try

            mCodeStr = CStr(mRegKey.GetValue("System_Used"))
            mExtractStr = [Global].DeCoding(mCodeStr)

            mStrSystem_Used = [Global].ChkPoint(mExtractStr)
            If Not mStrSystem_Used = mChkPoint Then
                mErrs = "004Έχεις αλλάξει κάποια στοιχεία στην Εφαρμογή. ΕΧΑΣΕΣ ΤΟ ΔΙΚΑΙΩΜΑ ΔΟΚΙΜΑΣΤΙΚΗΣ ΧΡΗΣΗΣ."
                Exit Try
            End If

            ' Despite the variable names, the text after the first four characters is the
            ' day-of-year and the first four are the year, which is the order DaysPassed takes.
            StartDate = mExtractStr.Substring(4)
            LastDate = mExtractStr.Substring(0, 4)

            mDays = [Global].DaysPassed((StartDate), (LastDate))

            ' A negative count means today is before the stored date in the same year, or the
            ' stored year is neither this year nor last year.
            If mDays < 0 Then
                mErrs = "004Άλλαξες την ημερομηνία στον υπολογιστή σου με το χέρι. ΕΧΑΣΕΣ ΤΟ ΔΙΚΑΙΩΜΑ ΔΟΚΙΜΑΣΤΙΚΗΣ ΧΡΗΣΗΣ."
                Exit Try
            Else
                Return "LogIn"
            End If

        Catch ex As Exception
            mRegKey.Close()
            Return "003Χρειάζεται αυξημένα δικαιώματα ο χρήστης"
        End Try

        Return mErrs
    End Function
    ''' <summary>
    ''' Records today as the last access, with a matching SUR checksum, so the next
    ''' GetLastAccessDateTime compares against today. Exceptions are swallowed.
    ''' </summary>
    Public Sub SaveLastAceessDateTime()
        Try
            Dim ChkpointStr As String
            Dim mRegKey As Microsoft.Win32.RegistryKey
            Dim mStrDays As String

            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)
            mStrDays = Today.Year.ToString & Today.DayOfYear.ToString
            FinalDateTime = Coding(mStrDays)

            mRegKey.SetValue("System_Used", FinalDateTime)
            ChkpointStr = ChkPoint(mStrDays)
            mRegKey.SetValue("SUR", ChkpointStr)

            mRegKey.Flush()
            mRegKey.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes today's date like SaveLastAceessDateTime but stores the fixed SUR value "1953"
    ''' instead of the computed sum. A year-plus-day text has at most 7 digits, so its sum is at
    ''' most 7×57 = 399. The next GetLastAccessDateTime therefore always reports the tamper message.
    ''' </summary>
    Public Sub SaveErrorAceess()
        Try
            Dim ChkpointStr As String
            Dim mRegKey As Microsoft.Win32.RegistryKey
            Dim mStrDays As String

            mRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Talvilor\Handling", True)
            mStrDays = Today.Year.ToString & Today.DayOfYear.ToString
            FinalDateTime = Coding(mStrDays)

            mRegKey.SetValue("System_Used", FinalDateTime)
            ChkpointStr = ChkPoint(mStrDays)
            mRegKey.SetValue("SUR", "1953")

            mRegKey.Flush()
            mRegKey.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' With a 30-day trial and 12 days used it sets RemainsDays1 to 18 and returns that count in
    ''' the text. If the days used reach or pass the total it returns the expiry text and leaves
    ''' RemainsDays1 unchanged. A negative total gives "003".
    ''' </summary>
    Public Function DisplayApplicationStatus(ByVal pDaysSystem_Used As Integer, ByVal pTotalDays As Integer) As String
        If pTotalDays < 0 Then
            Return "003Πρόβλημα συστήματος. Επικοινώνησε με την εταιρεία υποστήριξης."
        End If
        If Not (pDaysSystem_Used < pTotalDays) Then
            Return "004Η περίοδος δοκιμής τελείωσε. Πρέπει να αγοράσετε την άδεια χρήσης"
        End If
        RemainsDays1 = pTotalDays - pDaysSystem_Used
        Return "Σου απομένουν  " & (pTotalDays - pDaysSystem_Used).ToString & " ημέρες(α) για δωρεάν περίοδο δοκιμής."
    End Function
    ''' <summary>
    ''' Returns the whole days from the given date to now, negative for a future date. Non-numeric
    ''' or impossible date parts make the constructor throw, and the function then returns 0.
    ''' </summary>
    Public Function DiffDate(OrigDay As String, OrigMonth As String, OrigYear As String) As Integer
        Try
            Dim MyDateStart As Date = _
                 New Date(Convert.ToInt32(OrigYear), Convert.ToInt32(OrigMonth), Convert.ToInt32(OrigDay))
            Dim MyDateEnd As Date = Date.Now
            Return Convert.ToInt32(DateDiff(DateInterval.Day, MyDateStart, MyDateEnd))
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Replaces every control character from code 0 to 31, tab, CR and LF included, with a space.
    ''' The length stays the same, so "a" &amp; vbCrLf &amp; "b" becomes "a  b".
    ''' </summary>
    Public Function Remove(str As String) As String
        Dim whatToReplace As Long
        Remove = str

        Do While InStr(Remove, Chr(9)) > 0
            Remove = Replace(Remove, vbTab, " ")
        Loop

        For whatToReplace = 0 To 31

            Do Until InStr(Remove, Chr(whatToReplace)) <= 0

                Remove = Replace(Remove, Chr(whatToReplace), " ")
            Loop
        Next
        Return Remove
    End Function
    ''' <summary>
    ''' Lowers each character code by 10, except '1', which is lowered by 5. Lowering '1' (49) by 10
    ''' would give 39, the apostrophe, so it becomes ',' (44) instead. For example, "2024" becomes
    ''' "(&amp;(*". Exceptions are swallowed and the partial result is returned.
    ''' </summary>
    Public Function funcEncrpt_Date(mDate As String) As String
        Dim mCtr As Integer
        Dim mResult As String = ""

        funcEncrpt_Date = ""


        Try

            For mCtr = 1 To Len(mDate)
                If Mid(Trim(mDate), mCtr, 1) = "1" Then  ' change those numeric value 
                    mResult = mResult & ChrW(Asc(Mid(Trim(mDate), mCtr, 1)) - 5)
                Else
                    mResult = mResult & ChrW(Asc(Mid(Trim(mDate), mCtr, 1)) - 10)
                End If


            Next
            If Not (InStr(mResult, "'") = 0) Then
                mResult = mResult & "'"
            End If

        Catch ex As Exception

        End Try
        Return mResult

    End Function
    ''' <summary>
    ''' Reverses funcEncrpt_Date: ',' goes up by 5 to '1' and every other character goes up by 10.
    ''' For example, "(&amp;(*" gives back "2024".
    ''' </summary>
    Public Function funcDecrpt_Date(mDate As String) As String
        Dim mCtr As Integer
        Dim mResult As String = ""
        funcDecrpt_Date = ""


        Try

            For mCtr = 1 To Len(mDate)
                If Mid(Trim(mDate), mCtr, 1) = "," Then
                    mResult = mResult & ChrW(Asc(Mid(Trim(mDate), mCtr, 1)) + 5)
                Else
                    mResult = mResult & ChrW(Asc(Mid(Trim(mDate), mCtr, 1)) + 10)
                End If
            Next


        Catch ex As Exception

        End Try

        Return mResult
    End Function
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" _
    (ByVal lpRootPathName As String, _
    ByVal lpVolumeNameBuffer As String, _
    ByVal nVolumeNameSize As Integer, _
    ByRef lpVolumeSerialNumber As Integer, _
    ByRef lpMaximumComponentLength As Integer, _
    ByRef lpFileSystemFlags As Integer, _
    ByVal lpFileSystemNameBuffer As String, _
    ByVal nFileSystemNameSize As Integer) As Integer

    ''' <summary>
    ''' Checks a key file against this machine. It reads the whole file, then takes length-prefixed
    ''' coded fields at fixed positions: the volume id, the processor id and the first date. It
    ''' returns "004" when a hardware id differs, "003" with the exception text when the file cannot
    ''' be read, and "000" otherwise.
    ''' </summary>
    Public Function ReadKeyFile(FName As String) As String
        Dim strChkPoint As String
        Dim WVolid As String

        Dim strhrd As String
        Dim chr As Char
        Dim myString(5) As String

        Dim RawStr As Byte()
        Dim OutChar As Char()
        Dim RawStrLen As Integer
        Dim FullString As String = ""
        Dim mCheckPoint As String
        ReadKeyFile = ""
        Dim mLenght As Integer
        Dim mlocation As Integer
        Dim mData As Integer


        Try
            Dim objReader As New System.IO.StreamReader(FName)
            FullString = objReader.ReadToEnd()
        Catch exp As Exception
            Return "003" & "Πρόβλημα Συστήματος " & vbNewLine & exp.Message & " "
        End Try
        ReDim RawStr(1100)
        ReDim OutChar(1100)


        For RawStrLen = 0 To RawStr.Length - 1 Step 1
            OutChar(RawStrLen) = ChrW(RawStr(RawStrLen))
        Next
        ' Line one : Check Point value

        mCheckPoint = ""
        ' The first five characters must parse as an integer, otherwise CInt throws out of this
        ' function.
        mCheckPoint = Microsoft.VisualBasic.Mid(FullString, 1, 5)
        mLenght = CInt(mCheckPoint)
        Dim ChkSum As Integer
        ChkSum = 0
        For Chkindex = 5 To FullString.Length - 1 Step 1
            chr = CType(Microsoft.VisualBasic.Mid(FullString, Chkindex + 1, 1), Char)
            ChkSum = ChkSum + AscW(chr)
        Next
        ' ChkPoints End

        'Find the lenght of the Lenght Value

        Dim strLenght As String
        strLenght = ""
        ' Characters 15 and 16 give a two-digit field length. "12", for example, means the coded
        ' volume id occupies characters 17 to 28.
        For FoundLenght = 15 To 16 Step 1
            strLenght = strLenght & Microsoft.VisualBasic.Mid(FullString, FoundLenght, 1)
        Next

        mData = CInt(strLenght)
        mlocation = 17
        strLenght = ""

        ' read the volume id
        For FoundLenght = mlocation To mlocation + mData - 1 Step 1
            strLenght = strLenght + Microsoft.VisualBasic.Mid(FullString, FoundLenght, 1)
        Next


        ' The decoded volume id is compared with the bare serial from WMI, with no "id1=" prefix.
        WVolid = DeCoding(strLenght)
        strLenght = GetVolumeSerial("C")
        If Not (WVolid = strLenght) Then
            Return "004Δεν έχετε δικαίωμα πρόσβασης στην εφαρμογή. Πρέπει να αγοράσετε μια άδεια χρήσης."

        End If


        ' PROGRAM will found the locaation of serial no
        strLenght = ""
        ' Rmv_Isoposa (105) serves as a position here: characters 105 and 106 hold the
        ' processor-id length, and the id starts at 107.
        For FoundLenght = Rmv_Isoposa To Rmv_Isoposa + 1 Step 1
            strLenght = strLenght & Microsoft.VisualBasic.Mid(FullString, FoundLenght, 1)
        Next

        mData = CInt(strLenght)
        mlocation = Rmv_Isoposa + 2
        strLenght = ""

        ' read the processor id
        For FoundLenght = mlocation To mlocation + mData - 1 Step 1
            strLenght = strLenght & Microsoft.VisualBasic.Mid(FullString, FoundLenght, 1)
        Next

        strhrd = DeCoding(strLenght)
        strLenght = GetProcessorId()

        If Not (strhrd = strLenght) Then
            Return "004Δεν έχετε δικαίωμα πρόσβασης στην εφαρμογή. Πρέπει να αγοράσετε μια άδεια χρήσης."

        End If

        strLenght = ""
        ' Characters 305 and 306 hold the length of the coded first date, which starts at 307.
        For FoundLenght = 305 To 306 Step 1
            strLenght = strLenght & Microsoft.VisualBasic.Mid(FullString, FoundLenght, 1)
        Next

        mData = CInt(strLenght)
        mlocation = 307
        strLenght = ""
        ' read the first date
        For FoundLenght = mlocation To mlocation + mData - 1 Step 1
            strLenght = strLenght & Microsoft.VisualBasic.Mid(FullString, FoundLenght, 1)
        Next

        Dim mStrResult As String
        mStrResult = DeCoding(strLenght)
        ' The decoded first date is kept in W_FirstDate for other code to read.
        W_FirstDate = mStrResult
        Dim Chkdate As New DateTime
        Chkdate = Today

        ' The date is read as ddMMyyyy, so "15032024" gives day 15, month 3, year 2024. The
        ' message appears only when the day, month and year comparisons all hold. The function
        ' still returns "000" either way.
        If Chkdate.Day > CDbl(mStrResult.Substring(0, 2)) And Chkdate.Month >= CDbl(mStrResult.Substring(2, 2)) And Chkdate.Year > CDbl(mStrResult.Substring(4)) Then
            MessageBox.Show("001H άδεια εγκατάστασης νέων εκδόσεων έλειξε!!" & vbNewLine & _
                             "Πρέπει να αγοράσετε νεα άδεια διάρκειας ενός έτους", "Δημιουρεία DiaxirisiLcs", MessageBoxButtons.OK, MessageBoxIcon.Error)


        End If
        Return "000"

    End Function
    ''' <summary>
    ''' Within this project this replaces VB's own IsNumeric. It parses with en-US formats and
    ''' NumberStyles.Any, so "1,234.5", "$10" and "(5)" count as numeric. Nothing and "" return
    ''' False.
    ''' </summary>
    Public Function IsNumeric(ByVal anyString As String) As Boolean
        If anyString Is Nothing Then anyString = ""
        If anyString.Length > 0 Then
            ' Make an out parameter to support TryParse.
            Dim _Double As Double = New Double()
            Dim _Culture As System.Globalization.CultureInfo = _
                New System.Globalization.CultureInfo("en-US", True)
            Return Double.TryParse(anyString, System.Globalization.NumberStyles.Any, _
                _Culture.NumberFormat, _Double)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Parses with the current culture's date formats, so the same text can pass on one machine and
    ''' fail on another. Nothing and "" return False.
    ''' </summary>
    Public Function IsDate(ByVal anyString As String) As Boolean
        If anyString Is Nothing Then anyString = ""
        If anyString.Length > 0 Then
            ' Make an out parameter to support TryParse.
            Dim _Date As New DateTime()
            Return DateTime.TryParse(anyString, _Date)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Counts empty values among last name, first name, height and weight, so the result is 0 to 4.
    ''' An unassigned string is Nothing, which VB treats as equal to "", so it counts as empty too.
    ''' </summary>
    Public Function ChkInputFields() As Integer
        'returns the number of incorrect fields 
        Dim strErr As Integer
        strErr = 0
        If W_LName = "" Then
            strErr += 1
        End If
        If W_FName = "" Then
            strErr += 1
        End If
        If W_Hght = "" Then
            strErr += 1
        End If
        If W_Weight = "" Then
            strErr += 1
        End If
        Return strErr
    End Function
End Module
