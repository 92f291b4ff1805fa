' Stand-in for the sign-in and licence web service (see README, Stand-ins). It listens on
' 127.0.0.1 and answers POSTs to /regusers_jalrolia.php as WebBridge sends them (a form body whose
' values the program does not URL-encode, so they are kept as sent):
'   action=WrtNewUsr     keeps the registration (appuser, winuser, email, appname, snum, macaddr)
'                        as one line appended to the registrations file and answers Successful;
'                        one without user or e-mail is not kept and the answer says so.
'   action=ReqstLicense  a licence server that always refuses: License 0.
'
' Usage: mono WebService.exe REGISTRATIONS-FILE [URL-PREFIX]   (default http://127.0.0.1:8041/)
Imports System.IO
Imports System.Net
Imports System.Text

Module WebService

    Private ReadOnly RegisteredFields As String() = {"appuser", "winuser", "email", "appname", "snum", "macaddr"}

    Private RegistrationsFile As String

    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 OrElse args.Length > 2 Then
            Console.Error.WriteLine("Usage: mono WebService.exe REGISTRATIONS-FILE [URL-PREFIX]")
            Return 2
        End If
        RegistrationsFile = args(0)
        Dim Prefix As String = If(args.Length > 1, args(1), "http://127.0.0.1:8041/")
        If Not Prefix.EndsWith("/") Then Prefix &= "/"

        Dim Listener As New HttpListener
        Listener.Prefixes.Add(Prefix)
        Listener.Start()
        Console.WriteLine("WebService: listening on " & Prefix & ", registrations in " & RegistrationsFile)
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.WriteLine("WebService: " & ex.ToString())
            End Try
        Loop
    End Function

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim Request As HttpListenerRequest = context.Request
        If Request.Url.AbsolutePath <> "/regusers_jalrolia.php" Then
            Reply(context, 404, "<Messages><Message><Result>Not found</Result></Message></Messages>")
            Return
        End If
        If Request.HttpMethod <> "POST" Then
            Reply(context, 405, "<Messages><Message><Result>Only POST</Result></Message></Messages>")
            Return
        End If

        Dim Body As String
        Using Reader As New StreamReader(Request.InputStream, Encoding.UTF8)
            Body = Reader.ReadToEnd()
        End Using
        Dim Fields As Dictionary(Of String, String) = ReadForm(Body)
        Dim Action As String = Field(Fields, "action")
        Console.WriteLine("WebService: " & Action & " " & Body)

        Select Case Action
            Case "WrtNewUsr"
                If Field(Fields, "appuser") = "" OrElse Field(Fields, "email") = "" Then
                    Reply(context, 200, "<Messages><Message><Result>Not registered: user and e-mail are needed</Result></Message></Messages>")
                    Return
                End If
                Dim Line As New StringBuilder(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                For Each Name As String In RegisteredFields
                    ' One registration is one line: tabs and line ends in a value become spaces.
                    Dim Value As String = Field(Fields, Name).Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                    Line.Append(vbTab & Name & "=" & Value)
                Next
                File.AppendAllText(RegistrationsFile, Line.ToString() & vbLf, New UTF8Encoding(False))
                Reply(context, 200, "<Messages><Message><Result>Successful</Result></Message></Messages>")
            Case "ReqstLicense"
                Reply(context, 200, "<Messages><Message><License>0</License></Message></Messages>")
            Case Else
                Reply(context, 200, "<Messages><Message><Result>Unknown action</Result></Message></Messages>")
        End Select
    End Sub

    ''' <summary>
    ''' Splits the form body at each "&" and each field at its first "=". The first of a name
    ''' counts.
    ''' </summary>
    Private Function ReadForm(ByVal body As String) As Dictionary(Of String, String)
        Dim Fields As New Dictionary(Of String, String)
        For Each Pair As String In body.Split("&"c)
            Dim Equals As Integer = Pair.IndexOf("="c)
            Dim Name As String = If(Equals < 0, Pair, Pair.Substring(0, Equals))
            Dim Value As String = If(Equals < 0, "", Pair.Substring(Equals + 1))
            If Name <> "" AndAlso Not Fields.ContainsKey(Name) Then Fields.Add(Name, Value)
        Next
        Return Fields
    End Function

    Private Function Field(ByVal fields As Dictionary(Of String, String), ByVal name As String) As String
        Dim Value As String = Nothing
        If fields.TryGetValue(name, Value) Then Return Value.Trim()
        Return ""
    End Function

    Private Sub Reply(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal xml As String)
        Dim Bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & xml)
        context.Response.StatusCode = status
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = Bytes.Length
        context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
        context.Response.Close()
    End Sub

End Module
