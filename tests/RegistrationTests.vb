Imports System.IO
Imports System.Net.NetworkInformation

''' <summary>Job 2, registration, at first start and through BtnRegisterMe.</summary>
Public Class RegistrationTests
    ''' <summary>
    ''' The path comes from the LANROTO_STUBS_DIR environment variable. Each registration that
    ''' reaches the web service is written to this file as one line. The tests read only the last
    ''' line, or compare the line count before and after.
    ''' </summary>
    Private ReadOnly Registrations As String = Environment.GetEnvironmentVariable("LANROTO_STUBS_DIR") & "/registrations.txt"

    <Fact>
    Public Sub FirstStartRegistersTheUserAtTheWebServiceAndInAppTbl()
        OnWindowThread(
            Sub()
                ' Registered(5) writes the user and cpu_id rows and five licences to the device,
                ' then returns the device's serial. That serial is later compared with the cpu_id
                ' row and with the file line.
                Dim Serial As String = Registered(5)
                ' With both rows set to N/A, the program counts as unregistered, so StartMain
                ' opens frmMarkZeus by itself during the start.
                Query("UPDATE AppTbl SET app_val='N/A' WHERE app_id IN ('user', 'cpu_id')")
                OnDialog("frmMarkZeus",
                    Sub(Dialog)
                        Dim Registration As frmMarkZeus = CType(Dialog, frmMarkZeus)
                        Assert.Equal("RENTADOR", Registration.TxtAppName.Text)
                        Registration.TxtUser.Text = "MARIA ROSSI"
                        Registration.TxteMail.Text = "maria@example.org"
                        Registration.BtnOK.PerformClick()
                    End Sub)
                Dim Main As FrmRentador = StartMain()
                ' Two message boxes are expected, in this order. The timer in Run keeps each box's
                ' text as the box opens.
                Assert.Equal({Text("D_Load_0002"), Text("M_BtnOK_0001")}, Shown)
                Assert.True(Main.BtnStart.Enabled)
                Assert.Equal({"MARIA ROSSI"}, Query("SELECT app_val FROM AppTbl WHERE app_id='user'"))
                Assert.Equal({Serial}, Query("SELECT app_val FROM AppTbl WHERE app_id='cpu_id'"))
                Dim Kept As String = File.ReadAllLines(Registrations).Last()
                Assert.Contains("appuser=MARIA ROSSI", Kept)
                Assert.Contains("email=maria@example.org", Kept)
                Assert.Contains("snum=" & Serial, Kept)
                ' One matching adapter entry is enough. The length test over 8 rules out an
                ' adapter with an empty address, since "macaddr=" alone is 8 characters.
                Dim Macs = NetworkInterface.GetAllNetworkInterfaces().Select(Function(Adapter) "macaddr=" & Adapter.GetPhysicalAddress().ToString())
                Assert.Contains(Macs, Function(Mac) Kept.Contains(Mac) AndAlso Mac.Length > 8)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptyUserOrAMalformedEmailIsRefused()
        OnWindowThread(
            Sub()
                Registered(5)
                ' The count falls back to 0 when the file does not exist yet. The same expression
                ' at the end then proves that the refused clicks added no line.
                Dim Before As Integer = If(File.Exists(Registrations), File.ReadAllLines(Registrations).Length, 0)
                ' BtnRegisterMe is there in the start's first minute only.
                Until(Function() Now.Second < 30, 40)
                Dim Main As FrmRentador = StartMain()
                ' The start-up messages are dropped so that the check below sees only the ones the
                ' dialog brings up.
                Shown.Clear()
                OnDialog("frmMarkZeus",
                    Sub(Dialog)
                        Dim Registration As frmMarkZeus = CType(Dialog, frmMarkZeus)
                        Registration.TxtUser.Text = ""
                        Registration.BtnOK.PerformClick()
                        Registration.TxtUser.Text = "MARIA ROSSI"
                        Registration.TxteMail.Text = ""
                        Registration.BtnOK.PerformClick()
                        Registration.TxteMail.Text = "maria.example.org"
                        Registration.BtnOK.PerformClick()
                        ' BtnExit closes the dialog after the three refused clicks without
                        ' registering anyone.
                        Registration.BtnExit.PerformClick()
                    End Sub)
                Main.BtnRegisterMe.PerformClick()
                ' Each of the three BtnOK clicks brings up one message, in click order. The empty
                ' user gives the first text; the empty e-mail and the e-mail without an at sign
                ' both give the second.
                Assert.Equal({Text("M_Updt_AppTbl_0001"), Text("M_Updt_AppTbl_0002"), Text("M_Updt_AppTbl_0002")}, Shown)
                ' The user row still holds the "tester" value that Registered wrote.
                Assert.Equal({"tester"}, Query("SELECT app_val FROM AppTbl WHERE app_id='user'"))
                Assert.Equal(Before, If(File.Exists(Registrations), File.ReadAllLines(Registrations).Length, 0))
            End Sub)
    End Sub
End Class
