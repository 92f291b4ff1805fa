' Sends one form-encoded POST to URL and keeps the reply text. The body is the fixed fields Db,
' Tbl, acc and action followed by the caller's payload. Callers set URL, DbName, TblName, Action
' and PostData, call Connect, and then read XMLResponse. Send errors are shown in a message box
' and make Connect return False.
Imports System
Imports System.Net
Imports System.Collections.Generic
Imports System.IO


Public Class WebBridge


    Public Sub New()
    End Sub
    ''' <summary>
    ''' There is no setter, so every request sends this value as acc.
    ''' </summary>
    Private _acc As String = "demoaccount"
    Private _mydbname As String
    Private _mytblname As String
    Private _url As String
    Private _pdata As Object
    Private _rsp As String
    Private _action As String

    Public Property Action() As String
        Get
            Return _action
        End Get
        Set(ByVal value As String)
            _action = value
        End Set
    End Property
    Public Property DbName() As String
        Get
            Return _mydbname
        End Get
        Set(ByVal Value As String)
            _mydbname = Value
        End Set
    End Property
    Public Property TblName() As String
        Get
            Return _mytblname
        End Get
        Set(ByVal Value As String)
            _mytblname = Value
        End Set
    End Property

    Public ReadOnly Property Account() As String
        Get
            Return _acc
        End Get
    End Property
    Public Property URL() As String
        Get
            Return _url
        End Get
        Set(ByVal Value As String)
            _url = Value
        End Set
    End Property
    Public Property PostData() As Object
        Get

            ' The trailing ampersand joins the caller's payload on as further pairs. For example,
            ' shop, items, list and the payload id=5 give
            ' Db=shop&Tbl=items&acc=demoaccount&action=list&id=5.
            Dim PhpData As String = "Db=" & DbName & "&Tbl=" & TblName & "&acc=" & Account & "&action=" & Action & "&"

            Dim phparray As Byte() = System.Text.Encoding.UTF8.GetBytes(PhpData)

            Dim totalData As String = CStr(_pdata)

            Dim byteData As Byte() = System.Text.Encoding.UTF8.GetBytes(totalData)


            ' In that example the prefix is 46 bytes and the payload 4, so the buffer holds 50
            ' bytes.
            Dim totalLength As Integer = phparray.Length + byteData.Length

            Dim postBuffer As Byte() = New Byte(totalLength - 1) {}
            phparray.CopyTo(postBuffer, 0)
            byteData.CopyTo(postBuffer, phparray.Length)
            ' The getter builds a new buffer on each read, while the setter stores only the raw
            ' payload.
            Return postBuffer

        End Get
        Set(ByVal Value As Object)
            _pdata = Value
        End Set
    End Property
    Public ReadOnly Property XMLResponse() As String
        Get
            Return _rsp
        End Get
    End Property
    Public Function Connect() As Boolean
        Dim req As WebRequest = WebRequest.Create(URL)
        With req
            .Method = "POST"
            .ContentType = "application/x-www-form-urlencoded"
        End With

        ' Connect reads PostData once, so the length that SendData sets matches the bytes it
        ' writes.
        If Not SendData(req, CType(PostData, Byte())) Then
            Return False
        Else
            ' Connect still returns True when the reply fails, so callers should also check
            ' XMLResponse for the string False.
            _rsp = GetXMLResponse(req)
            Return True
        End If
    End Function

    Private Function SendData(ByRef req As WebRequest, ByVal data() As Byte) As Boolean

        ' ContentLength is set before the request stream is opened, which fixes the body size the
        ' request declares.
        req.ContentLength = data.Length
        Try
            Dim requestStream As Stream = req.GetRequestStream()
            requestStream.Write(data, 0, data.Length)
            requestStream.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Send Data", MessageBoxButtons.OK)
            Return False
        End Try
        Return True
    End Function


    Private Function GetXMLResponse(ByRef req As WebRequest) As String
        Try
            Using resp As WebResponse = req.GetResponse()
                Dim stream As Stream = resp.GetResponseStream()
                Dim sr As StreamReader = New StreamReader(stream)
                Return sr.ReadToEnd
            End Using
        Catch ex As Exception
            ' Errors whose message mentions 500 return False without a message box; all other
            ' errors are shown first.
            If (ex.Message.Contains("500")) Then
                Return "False"
            Else
                MessageBox.Show(ex.Message, "Send Data", MessageBoxButtons.OK)
                Return "False"
            End If
        End Try
    End Function

End Class
